Namespace ASP
Partial Public Class labresult_resultentryhistopathology_aspx

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''divLoadMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''chkListGrossTemplates control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkListGrossTemplates As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''btnRetrive control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnRetrive As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''DivPtId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivPtId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivPtName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivPtName As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivPtAge control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivPtAge As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivPtype control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivPtype As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivBillNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivBillNo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivSample control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivSample As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DvSample control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DvSample As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''hidSex control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidSex As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidDayAge control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDayAge As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidMothAge control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMothAge As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidYearAge control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidYearAge As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''DivBillDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivBillDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivpatType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivpatType As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivDoctor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivDoctor As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivHospitalClinic control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivHospitalClinic As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivworkListNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivworkListNo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''DivworkList control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivworkList As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''HidBmcCnt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidBmcCnt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HidBmcSlno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidBmcSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidHpcSlno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidHpcSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HidPD_CODE control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidPD_CODE As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''lblProcedure control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblProcedure As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txtAditionl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAditionl As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtLabNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtLabNo As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtCollectedOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtCollectedOn As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtDateReceived control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDateReceived As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtDateReportOn control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDateReportOn As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''trhead1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trhead1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''txtRefDoctor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtRefDoctor As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''hidRefDoctor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidRefDoctor As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''txtHospital control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtHospital As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''hidHospital control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidHospital As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''trHead2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trHead2 As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblNoSpecimen control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNoSpecimen As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkNoSpecimen control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkNoSpecimen As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''tdNoSpecimen control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdNoSpecimen As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''LblSiteTypeSpecimen control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LblSiteTypeSpecimen As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkSiteTypSpecimen control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkSiteTypSpecimen As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''tdSiteTypeSpecimen control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdSiteTypeSpecimen As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblClinicalHistory control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClinicalHistory As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkClincHistory control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkClincHistory As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''tdClinicalHistory control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdClinicalHistory As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblClinicalImpression control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClinicalImpression As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkClincImpress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkClincImpress As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''tdClinicalImpression control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdClinicalImpression As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''trClinicalHistory control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trClinicalHistory As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblGrossDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblGrossDescription As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkGrossDesciption control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkGrossDesciption As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''tdGrossDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdGrossDescription As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblmicroDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblmicroDescription As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkMicroScopicDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkMicroScopicDescription As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''tdMicroDescription control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdMicroDescription As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblDiagnosis control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDiagnosis As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkDiagnosis control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkDiagnosis As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''tdDiagnosis control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdDiagnosis As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''txtComment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtComment As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''chkComment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkComment As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''tdComment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdComment As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lblclinicallyCorrelation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblclinicallyCorrelation As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chkCorrelated control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkCorrelated As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''txtVerifiedBy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtVerifiedBy As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''hdnVerifiedBy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdnVerifiedBy As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''txtDoneBy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDoneBy As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''HidDoneby control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HidDoneby As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''tblAll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblAll As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''chkproresult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkproresult As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkResultCompleted control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkResultCompleted As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''ChkHideresult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ChkHideresult As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''btnViewpreResult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnViewpreResult As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''hdnMode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdnMode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''btnSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSave As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnTempSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnTempSave As Global.System.Web.UI.HtmlControls.HtmlInputSubmit

    '''<summary>
    '''btnPrint control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnPrint As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''hidMicroSlno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMicroSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''btnclose control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnclose As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''updMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updMessage As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''DischargeRequest control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DischargeRequest As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
End Namespace
