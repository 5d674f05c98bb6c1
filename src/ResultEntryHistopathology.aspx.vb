Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI.WebControls

Partial Class LabResult_ResultEntryHistopathology
    Inherits System.Web.UI.Page
    Dim _genFn As New GenFunction
    Private _labBLL As New LabResultBLL
    ''' <summary>
    ''' Page_Load checks the session first, then fills the form only on the first request; postbacks
    ''' keep control state. The order matters: LoadRights must run before LoadLabResult, because
    ''' LoadLabResult reads the rights table from ViewState("Rights").
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _genFn.CheckSession()
        If Not Page.IsPostBack Then

            ' The default received and report-on dates are today's date, written as dd/MM/yyyy
            ' with the invariant culture so the slashes stay literal. SaveHistoResult parses these
            ' boxes back with the same pattern.
            txtDateReceived.Value = DateTime.Now.ToString(format:="dd/MM/yyyy", provider:=System.Globalization.CultureInfo.InvariantCulture)
            txtDateReportOn.Value = DateTime.Now.ToString(format:="dd/MM/yyyy", provider:=System.Globalization.CultureInfo.InvariantCulture)
            ' LoadFileds names and hides the result sections by the histopathology settings, and
            ' LoadTemplates fills the gross template list. LoadLabResult then loads the saved
            ' values into the sections that are visible.
            LoadFileds()
            LoadTemplates()
            LoadRights()
            LoadLabResult()
        End If
        ' This runs on every request, postbacks included, so the date pickers are drawn again
        ' after each server round trip.
        _genFn.RunScript(Me, "DrawPickers();", True)
    End Sub

    ''' <summary>
    ''' LoadRights reads the current user's menu rights for "LR"/"S" into ViewState, where
    ''' LoadLabResult and btnPrint_ServerClick query them by CMENU_UNIQUEID. It then shows or hides
    ''' the worklist and sample sections from this lab's parameters.
    ''' </summary>
    Private Sub LoadRights()
        Dim objMenuBLL As New MenuBLL
        Dim dsRights As New DataTable

        dsRights = objMenuBLL.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "LR", "S", "")
        ' The rights are kept in ViewState so the print handler can read them on a later postback
        ' without calling the menu service again.
        ViewState("Rights") = dsRights


        Dim ObjentityParam As New LABParameterSettingDTO()

        Dim objlabBLL As New LabResultBLL
        ObjentityParam = objlabBLL.GetLabParameter(Session("HoCode"), Session("LbCode"))
        Dim WorkListRequired As Char = ObjentityParam.WorkListRequired


        ' Only an exact "Y" shows the worklist number; any other value, blank included, hides it.
        If WorkListRequired = "Y" Then
            DivworkList.Visible = True
        Else
            DivworkList.Visible = False
        End If

        Dim SCrequired As Char = ObjentityParam.SCRequired

        ' This test is the reverse of the worklist test: only an exact "N" hides the sample
        ' section, and any other value shows it.
        If SCrequired = "N" Then
            DvSample.Visible = False
        Else
            DvSample.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' LoadTemplates binds the gross templates with gr_code as each item's value and grc_desc as
    ''' its text. btnRetrive_ServerClick copies the text of the checked items into the gross
    ''' description editor.
    ''' </summary>
    Private Sub LoadTemplates()
        Dim dsGrosstemp As New DataTable
        dsGrosstemp = New LabResultBLL().GerGrossMaster("")
        chkListGrossTemplates.DataSource = dsGrosstemp
        chkListGrossTemplates.DataValueField = "gr_code"
        chkListGrossTemplates.DataTextField = "grc_desc"
        chkListGrossTemplates.DataBind()

    End Sub

    ''' <summary>
    ''' LoadLabResult reads the bill serial, count and test code from the query string. It fills the
    ''' patient header from the first bill-detail row and then, if a histopathology result is
    ''' already saved, fills every section from that result. It ends by setting rights-based control
    ''' states. It runs on first load and again after each successful save, and any error is logged
    ''' and shown as a warning, not raised.
    ''' </summary>
    Private Sub LoadLabResult()
        Try
            Dim dtResults As New DataTable
            Dim BmcSlno As String, BmcCnt As String
            Dim PtName As String = ""
            BmcSlno = Request.Item("BmcSlno")
            BmcCnt = Request.Item("bmcCnt")
            Dim ouCode As String = Session("LbCode").ToString().Trim
            Dim PDCode As String
            PDCode = Request.Item("PdCode")
            ' The keys are kept in hidden fields so that SaveHistoResult can build the save
            ' request on postback without the query string.
            HidBmcSlno.Value = BmcSlno
            HidBmcCnt.Value = BmcCnt
            Dim pt_Age As String
            pt_Age = ""
            Dim dtBillDetl As New DataTable
            dtBillDetl = _labBLL.GetNormalValueResult(BmcSlno, "", ouCode, Session("HoCode"), PDCode, BmcCnt, "", "")

            ' With no bill-detail rows, every field keeps its earlier value and only the rights
            ' checks at the end run.
            If dtBillDetl.Rows.Count > 0 Then
                ' The sub test code goes into HidPD_CODE; SaveHistoResult sends this one value as
                ' both PdSubCode and PdCode.
                HidPD_CODE.Value = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("TSC_PDCODESUB")), dtBillDetl.Rows(0).Item("TSC_PDCODESUB"), ""))
                DivBillNo.InnerText = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("BM_NO")), dtBillDetl.Rows(0).Item("BM_NO"), ""))
                ' The display name is the alias, ". " and the name, with ".." then reduced to ".".
                ' For example, alias "Mr." and name "X" give "Mr.. X", which becomes "Mr. X". An
                ' empty alias leaves a leading ". ".
                PtName = Replace(CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("Sac_Alias")), dtBillDetl.Rows(0).Item("Sac_Alias"), "") & ". " & IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("PTC_NAME")), dtBillDetl.Rows(0).Item("PTC_NAME"), "")), "..", ".")
                ' The age text adds only the parts that are non-null and greater than zero. For
                ' example, 2 years, 0 months and 5 days give "2 Y 5 D". When all three are zero
                ' the text is empty, and the header shows only "Male/".
                If Not IsDBNull(dtBillDetl.Rows(0).Item("PTN_YEARAGE")) Then
                    If dtBillDetl.Rows(0).Item("PTN_YEARAGE") > 0 Then pt_Age = pt_Age & dtBillDetl.Rows(0).Item("PTN_YEARAGE").ToString & " Y "
                End If
                If Not IsDBNull(dtBillDetl.Rows(0).Item("PTN_MONTHAGE")) Then
                    If dtBillDetl.Rows(0).Item("PTN_MONTHAGE") > 0 Then pt_Age = pt_Age & dtBillDetl.Rows(0).Item("PTN_MONTHAGE").ToString & " M "
                End If
                If Not IsDBNull(dtBillDetl.Rows(0).Item("PTN_dAYAGE")) Then
                    If dtBillDetl.Rows(0).Item("PTN_dAYAGE") > 0 Then pt_Age = pt_Age & dtBillDetl.Rows(0).Item("PTN_dAYAGE").ToString & " D"
                End If

                ' Only "I" or "O" set the legend class and text; any other non-blank value leaves
                ' the div as it was.
                If (Not IsDBNull(dtBillDetl.Rows(0).Item("BMC_IPOP"))) Then
                    If dtBillDetl.Rows(0).Item("BMC_IPOP").Trim.Length > 0 Then
                        Select Case dtBillDetl.Rows(0).Item("BMC_IPOP").Trim()
                            Case "I"
                                DivpatType.Attributes.Add("class", "IP Legend")
                                DivpatType.InnerText = "IP"
                            Case "O"
                                DivpatType.Attributes.Add("class", "OP Legend")
                                DivpatType.InnerText = "OP"
                        End Select


                    End If
                End If
                DivDoctor.InnerText = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("DOC_NAME")), dtBillDetl.Rows(0).Item("DOC_NAME"), ""))
                DivPtId.InnerText = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("PT_NO")), dtBillDetl.Rows(0).Item("PT_NO"), ""))
                Dim pt_Sex As String
                ' A null sex column becomes an empty string here and falls to "Other", while
                ' hidSex keeps the raw code, or blank when null.
                Select Case dtBillDetl.Rows(0).Item("PTC_SEX").ToString()
                    Case "M"
                        pt_Sex = "Male"
                    Case "F"
                        pt_Sex = "Female"
                    Case "T"
                        pt_Sex = "Transgender"
                    Case "O"
                        pt_Sex = "Other"
                    Case Else
                        pt_Sex = "Other"
                End Select

                DivPtName.InnerText = PtName
                DivPtAge.InnerText = pt_Sex + "/" + pt_Age
                hidSex.Value = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("PTC_SEX")), dtBillDetl.Rows(0).Item("PTC_SEX"), ""))
                ' The hidden age fields take 0 when the column is null, unlike the display text,
                ' which just leaves that part out.
                hidDayAge.Value = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("PTN_dAYAGE")), dtBillDetl.Rows(0).Item("PTN_dAYAGE"), 0))
                hidMothAge.Value = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("PTN_MONTHAGE")), dtBillDetl.Rows(0).Item("PTN_MONTHAGE"), 0))
                hidYearAge.Value = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("PTN_YEARAGE")), dtBillDetl.Rows(0).Item("PTN_YEARAGE"), 0))
                DivHospitalClinic.InnerText = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("HospitalName")), dtBillDetl.Rows(0).Item("HospitalName").ToString.Trim, ""))
                DivSample.InnerHtml = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("SMC_SLNO")), dtBillDetl.Rows(0).Item("SMC_SLNO"), 0))
                DivworkListNo.InnerText = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("TSC_WORKLISTNO")), dtBillDetl.Rows(0).Item("TSC_WORKLISTNO"), ""))

                ' A VIP or VVIP patient type ticks the hide-result box and shows a badge; other
                ' types untick it. The stored TSC_RESULTHIDE = "Y" below can still tick it, but it
                ' can never untick a VIP.
                If dtBillDetl.Rows(0).Item("ttc_pttype") = "VI" Then
                    ChkHideresult.Checked = True
                    DivPtype.Attributes.Add("class", "vipStyle Legend ")
                    DivPtype.InnerText = "VIP"
                ElseIf dtBillDetl.Rows(0).Item("ttc_pttype") = "VV" Then
                    ChkHideresult.Checked = True
                    DivPtype.Attributes.Add("class", "vvipStyle Legend ")
                    DivPtype.InnerText = "VVIP"
                Else
                    ChkHideresult.Checked = False
                End If

                ' The saved lab technician code is used first. Without one, the current user's
                ' default technician is used. If there is none, both fields keep their earlier
                ' values, which are blank on first load.
                If Not IsDBNull(dtBillDetl.Rows(0).Item("LT_CODE")) Then
                    txtDoneBy.Value = _labBLL.GetLabTechFromCode(dtBillDetl.Rows(0).Item("LT_CODE"))
                    HidDoneby.Value = dtBillDetl.Rows(0).Item("LT_CODE")
                Else
                    Dim dtTechnician As DataTable
                    dtTechnician = _labBLL.GetDefaultLabTechnician(Session("UserCode"))
                    If dtTechnician.Rows.Count > 0 Then
                        txtDoneBy.Value = dtTechnician.Rows(0).Item("LTC_DESC")
                        HidDoneby.Value = dtTechnician.Rows(0).Item("LT_CODE")
                    End If
                End If

                ' The provisional box is ticked only when tsc_checked is exactly "P"; null and
                ' every other value leave it unticked.
                chkproresult.Checked = IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("tsc_checked")), IIf(dtBillDetl.Rows(0).Item("tsc_checked") = "P", True, False), False)

                If Not IsDBNull(dtBillDetl.Rows(0).Item("TSC_RESULTHIDE")) Then
                    If dtBillDetl.Rows(0).Item("TSC_RESULTHIDE") = "Y" Then
                        ChkHideresult.Checked = True
                    End If
                End If
                lblProcedure.InnerText = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("Test")), dtBillDetl.Rows(0).Item("Test"), 0))

                ' The collected date comes from the sample date. When that is null it stays blank
                ' here, and the saved result's HPD_COLLECT may fill it below.
                If Not IsDBNull(dtBillDetl.Rows(0).Item("SMC_DATE")) Then
                    txtCollectedOn.Value = CDate(dtBillDetl.Rows(0).Item("SMC_DATE")).ToString("dd/MM/yyyy", provider:=System.Globalization.CultureInfo.InvariantCulture)
                Else
                    txtCollectedOn.Value = ""
                End If


                ' Hospital and referring doctor are first filled from the bill. A saved result
                ' below overwrites both with its own values, in upper case.
                txtHospital.Value = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("HospitalName")), dtBillDetl.Rows(0).Item("HospitalName").ToString.Trim.Replace("Mes ", "MES "), ""))
                txtRefDoctor.Value = CStr(IIf(Not IsDBNull(dtBillDetl.Rows(0).Item("DOC_NAME")), dtBillDetl.Rows(0).Item("DOC_NAME"), ""))
                ' The bill date shown here is parsed back by SaveHistoResult, which rejects a
                ' received date earlier than it.
                DivBillDate.InnerText = CDate(dtBillDetl.Rows(0).Item("bmd_date")).ToString("dd/MM/yyyy", provider:=System.Globalization.CultureInfo.InvariantCulture)

                ' Rows here mean a result was saved before; with none, only the default footer
                ' note is loaded, in the Else branch.
                dtResults = _labBLL.GetHistoPathologyResult(BmcSlno, HidPD_CODE.Value.Trim, BmcCnt, "N"c)
                If dtResults.Rows.Count > 0 Then

                    ' The saved collection date is used only when the sample date left the box
                    ' empty.
                    If txtCollectedOn.Value.Trim() = "" AndAlso Not IsDBNull(dtResults.Rows(0).Item("HPD_COLLECT")) Then
                        txtCollectedOn.Value = CDate(dtResults.Rows(0).Item("HPD_COLLECT")).ToString("dd/MM/yyyy", provider:=System.Globalization.CultureInfo.InvariantCulture)
                    End If

                    txtLabNo.Value = IIf(IsDBNull(dtResults.Rows(0).Item("LAB_NO")), "", dtResults.Rows(0).Item("LAB_NO"))
                    ' The saved received and report dates replace the today defaults set in
                    ' Page_Load.
                    txtDateReceived.Value = CDate(dtResults.Rows(0).Item("HPD_RECVD")).ToString("dd/MM/yyyy", provider:=System.Globalization.CultureInfo.InvariantCulture)


                    txtDateReportOn.Value = CDate(dtResults.Rows(0).Item("HPD_REPORTON")).ToString("dd/MM/yyyy", provider:=System.Globalization.CultureInfo.InvariantCulture)

                    ' Each rich-text section is HTML-decoded before it goes into its editor, so
                    ' stored entities become markup again; a null column gives an empty editor.
                    Dim ClinicalHist As String = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_HISTORY")), "", dtResults.Rows(0).Item("HPC_HISTORY"))
                    ClinicalHist = Server.HtmlDecode(ClinicalHist)
                    CKEditorControlhistory.Text = ClinicalHist

                    Dim ClinicalHistNew As String = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_CLINICAL")), "", dtResults.Rows(0).Item("HPC_CLINICAL"))
                    ClinicalHistNew = Server.HtmlDecode(ClinicalHistNew)
                    CKEditorControlClinicExp.Text = ClinicalHistNew

                    Dim NoSpec As String = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_SPECIMEN")), "", dtResults.Rows(0).Item("HPC_SPECIMEN"))
                    NoSpec = Server.HtmlDecode(NoSpec)
                    CKEditorControlNoSpecimen.Text = NoSpec

                    Dim GrosDes As String = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_MACROSCOPIC")), "", dtResults.Rows(0).Item("HPC_MACROSCOPIC"))
                    GrosDes = Server.HtmlDecode(GrosDes)
                    CKEditorControlGrossDesciption.Text = GrosDes

                    Dim MicroDes As String = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_MICROSCOPIC")), "", dtResults.Rows(0).Item("HPC_MICROSCOPIC"))
                    MicroDes = Server.HtmlDecode(MicroDes)
                    CKEditorControlMicroScopicDescription.Text = MicroDes

                    Dim SiteTake As String = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_SITETAKEN")), "", dtResults.Rows(0).Item("HPC_SITETAKEN"))
                    SiteTake = Server.HtmlDecode(SiteTake)
                    CKEditorControlSiteTypSpecimen.Text = SiteTake

                    Dim Diag As String = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_DIAGNOSIS")), "", dtResults.Rows(0).Item("HPC_DIAGNOSIS"))
                    Diag = Server.HtmlDecode(Diag)
                    CKEditorControlDiagnosis.Text = Diag

                    ' hidHpcSlno holds the saved result's serial. SaveHistoResult sends it back
                    ' with the result, and a blank value here disables printing of a result that
                    ' is not hidden.
                    hidHpcSlno.Value = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_SLNO")), "", dtResults.Rows(0).Item("HPC_SLNO"))

                    txtAditionl.Value = IIf(IsDBNull(dtResults.Rows(0).Item("HDC_ADDITIONAL")), "", dtResults.Rows(0).Item("HDC_ADDITIONAL"))
                    txtComment.Value = IIf(IsDBNull(dtResults.Rows(0).Item("HDC_COMMENT")), "", dtResults.Rows(0).Item("HDC_COMMENT"))

                    Dim Commnt As String = IIf(IsDBNull(dtResults.Rows(0).Item("HDC_COMMENTDETL")), "", dtResults.Rows(0).Item("HDC_COMMENTDETL"))
                    Commnt = Server.HtmlDecode(Commnt)
                    CKEditorControlCommentDetl.Text = Commnt

                    Dim Addendum As String = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_ADDENDUM")), "", dtResults.Rows(0).Item("HPC_ADDENDUM"))
                    Addendum = Server.HtmlDecode(Addendum)
                    txtAddendum.Text = Addendum

                    txtHospital.Value = IIf(IsDBNull(dtResults.Rows(0).Item("HDC_HOSP")), "", dtResults.Rows(0).Item("HDC_HOSP").ToString.ToUpper)
                    txtRefDoctor.Value = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_DOCTOR")), "", dtResults.Rows(0).Item("HPC_DOCTOR").ToString.ToUpper)
                    txtVerifiedBy.Value = IIf(IsDBNull(dtResults.Rows(0).Item("FCHECKDOCTOR")), "", dtResults.Rows(0).Item("FCHECKDOCTOR").ToString.ToUpper)
                    hdnVerifiedBy.Value = IIf(IsDBNull(dtResults.Rows(0).Item("HPC_FCHECKDOCODE")), "", dtResults.Rows(0).Item("HPC_FCHECKDOCODE").ToString.ToUpper)
                    ' Each review box is only ever ticked here for "Y" and never unticked, so a
                    ' box keeps its earlier state when the flag is anything else.
                    If dtResults.Rows(0).Item("HPC_CLICHECK") = "Y" Then
                        chkClincHistory.Checked = True
                    End If
                    If dtResults.Rows(0).Item("HPC_HISCHECK") = "Y" Then
                        chkClincImpress.Checked = True
                    End If
                    If dtResults.Rows(0).Item("HPC_SPECHECK") = "Y" Then
                        chkNoSpecimen.Checked = True
                    End If
                    If dtResults.Rows(0).Item("HPC_MACCHECK") = "Y" Then
                        chkGrossDesciption.Checked = True
                    End If
                    If dtResults.Rows(0).Item("HPC_MICCHECK") = "Y" Then
                        chkMicroScopicDescription.Checked = True
                    End If

                    If dtResults.Rows(0).Item("HPC_DIACHECK") = "Y" Then
                        chkDiagnosis.Checked = True
                    End If
                    If dtResults.Rows(0).Item("HPC_SITCHECK") = "Y" Then
                        chkSiteTypSpecimen.Checked = True
                    End If
                    If dtResults.Rows(0).Item("HPC_COMCHECK") = "Y" Then
                        chkComment.Checked = True
                    End If

                    ' The correlated box is set both ways, unlike the section boxes above.
                    If dtResults.Rows(0).Item("HPC_CLINICALYCORELATED") = "Y" Then
                        chkCorrelated.Checked = True
                    Else
                        chkCorrelated.Checked = False
                    End If

                    ''Load Interpretation
                    Dim dtInterpretn As New DataTable
                    ' The saved interpretation is read with the sub test code passed in both code
                    ' positions. A null column clears the footer note, but no rows at all leave it
                    ' unchanged.
                    dtInterpretn = New LabResultBLL().GetInterPretation(BmcSlno, BmcCnt, HidPD_CODE.Value, HidPD_CODE.Value, "N"c, "Y"c, "N")
                    If dtInterpretn IsNot Nothing Then
                        If dtInterpretn.Rows.Count > 0 Then
                            If Not IsDBNull(dtInterpretn.Rows(0).Item("interepretation")) Then
                                txtFooterNote.Text = dtInterpretn.Rows(0).Item("interepretation")
                            Else
                                txtFooterNote.Text = ""
                            End If

                        End If

                    End If

                Else
                    Dim objResult As Object
                    ' With no saved result, the test's default interpretation for this hospital is
                    ' loaded with the "F" flag; a null or empty value clears the footer note.
                    objResult = New LabResultBLL().LoadIntepretation(HidPD_CODE.Value, System.Web.HttpContext.Current.Session("HOCODE"), "F")
                    If Not IsNothing(objResult) AndAlso Len(objResult.ToString()) > 0 Then
                        txtFooterNote.Text = objResult.ToString()
                    Else
                        txtFooterNote.Text = ""
                    End If

                End If '' End if of  Footer note load to the page


            End If


            Dim iRGiven As Integer = 0

            ' Only a user with ALLOW_LABTECH_CHANGE may change the technician field; everyone else
            ' sees it read-only.
            iRGiven = CType(ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='ALLOW_LABTECH_CHANGE'").Count
            If iRGiven > 0 Then
                txtDoneBy.Disabled = False
            Else
                txtDoneBy.Disabled = True
            End If

            'Give rights to proviosional result mark
            If CType(ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='PROVI_RESULTMARK_INENTRY'").Count > 0 Then
                ' The provisional-result box can be changed only with the PROVI_RESULTMARK_INENTRY
                ' right.
                chkproresult.Enabled = True
            Else
                chkproresult.Enabled = False
            End If
            ' This reloads the rights table into ViewState and sets the worklist and sample
            ' section visibility again.
            LoadRights()
            ' Print starts enabled. A hidden result disables it unless the user has
            ' ALLOW_TO_VIEW_HIDDEN_RESU. A result that is not hidden disables it only when no
            ' saved serial exists. So a hidden result with the right stays printable even before
            ' its first save.
            btnPrint.Disabled = False
            If ChkHideresult.Checked = True Then
                If CType(ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='ALLOW_TO_VIEW_HIDDEN_RESU'").Count = 0 Then
                    btnPrint.Disabled = True
                End If
            Else
                If Len(Trim(hidHpcSlno.Value)) <= 0 Then
                    btnPrint.Disabled = True

                End If
            End If

        Catch ex As Exception
            ' The log entry records the method name, the exception message and the raw request
            ' URL.
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Warning','Failed to load labresult');", True)
        End Try
    End Sub

    ''' <summary>
    ''' SaveHistoResult checks the technician, then builds a HistopathologyDTO from the controls. It
    ''' forces the review flags of disabled sections, works out completion, then checks the dates
    ''' before it calls SaveHistopathologyResult. Each failed check shows a warning and returns
    ''' without saving.
    ''' </summary>
    Private Sub SaveHistoResult()
        Try

            ' Both the visible technician text and the hidden technician code must be non-empty.
            If txtDoneBy.Value.Trim.Length <= 0 Or HidDoneby.Value.Trim.Length <= 0 Then
                _genFn.RunScript(Me, "ShowError('Warning','Please enter technician/pathologist ');", True)
                txtDoneBy.Focus()
                Exit Sub
            End If
            Dim ObjHpBLL As New LabResultBLL
            Dim dtRvewflg As New DataTable
            ' The settings table is read by row position. Rows 0 to 7 stand for the same sections,
            ' in the same order, as in LoadFileds, so the table must have at least eight rows.
            dtRvewflg = ObjHpBLL.GetHistopathologySettings

            Dim HistoResult As HistopathologyDTO
            Dim strHPC_CLINICAL As String
            Dim strHDC_COMMENTDETL As String
            Dim strHPC_DIAGNOSIS As String
            Dim strHPC_HISTORY As String
            Dim strHPC_MACROSCOPIC As String
            Dim strHPC_MICROSCOPIC As String
            Dim strHPC_SPECIMEN As String
            Dim HPC_ADDENDUM As String


            Dim strHPC_SITETAKEN As String


            HistoResult = New HistopathologyDTO
            With HistoResult
                .PdSubCode = HidPD_CODE.Value.Trim
                .BmcSlno = HidBmcSlno.Value.Trim
                .BmcCnt = HidBmcCnt.Value.Trim
                ' The bill number is read back from the header div that LoadLabResult filled, not
                ' from the query string.
                .BillNo = DivBillNo.InnerText.Trim
                .PdCode = HidPD_CODE.Value.Trim
                .EntryDone = txtDoneBy.Value.Trim
                .HDC_ADDITIONAL = txtAditionl.Value.Trim
                .HDC_COMMENT = txtComment.Value.Trim

                strHDC_COMMENTDETL = CKEditorControlCommentDetl.Text
                ' When the HTML has no "font-size:" anywhere, each "<p" gets an inner span with
                ' class clsfontsize. For example, "<p>abc</p>" becomes "<p><span
                ' class='clsfontsize' >abc</span></p> ". Text that already has an inline font size
                ' is saved unchanged. The same rule is used for every editor section below.
                If (strHDC_COMMENTDETL.Length > 0 AndAlso Not strHDC_COMMENTDETL.Contains("font-size:")) Then
                    strHDC_COMMENTDETL = strHDC_COMMENTDETL.Replace("<p", "<p><span class='clsfontsize' ").Replace("</p>", "</span></p> ")
                End If

                .HDC_COMMENTDETL = strHDC_COMMENTDETL
                .HDC_HOSP = txtHospital.Value.Trim
                .HPC_CANCEL = "N"
                strHPC_CLINICAL = CKEditorControlClinicExp.Text
                If (strHPC_CLINICAL.Length > 0 AndAlso Not strHPC_CLINICAL.Contains("font-size:")) Then
                    strHPC_CLINICAL = strHPC_CLINICAL.Replace("<p", "<p><span class='clsfontsize' ").Replace("</p>", "</span></p> ")
                End If

                .HPC_CLINICAL = strHPC_CLINICAL
                strHPC_DIAGNOSIS = CKEditorControlDiagnosis.Text
                If (strHPC_DIAGNOSIS.Length > 0 AndAlso Not strHPC_DIAGNOSIS.Contains("font-size:")) Then
                    strHPC_DIAGNOSIS = strHPC_DIAGNOSIS.Replace("<p", "<p><span class='clsfontsize' ").Replace("</p>", "</span></p> ")
                End If

                .HPC_DIAGNOSIS = strHPC_DIAGNOSIS
                .HPC_DOCTOR = txtRefDoctor.Value.Trim


                strHPC_HISTORY = CKEditorControlhistory.Text
                If (strHPC_HISTORY.Length > 0 AndAlso Not strHPC_HISTORY.Contains("font-size:")) Then
                    strHPC_HISTORY = strHPC_HISTORY.Replace("<p", "<p><span class='clsfontsize' ").Replace("</p>", "</span></p> ")
                End If

                .HPC_HISTORY = strHPC_HISTORY

                strHPC_MACROSCOPIC = CKEditorControlGrossDesciption.Text
                If (strHPC_MACROSCOPIC.Length > 0 AndAlso Not strHPC_MACROSCOPIC.Contains("font-size:")) Then
                    strHPC_MACROSCOPIC = strHPC_MACROSCOPIC.Replace("<p", "<p><span class='clsfontsize' ").Replace("</p>", "</span></p> ")
                End If

                .HPC_MACROSCOPIC = strHPC_MACROSCOPIC
                strHPC_MICROSCOPIC = CKEditorControlMicroScopicDescription.Text
                If (strHPC_MICROSCOPIC.Length > 0 AndAlso Not strHPC_MICROSCOPIC.Contains("font-size:")) Then
                    strHPC_MICROSCOPIC = strHPC_MICROSCOPIC.Replace("<p", "<p><span class='clsfontsize' ").Replace("</p>", "</span></p> ")
                End If

                .HPC_MICROSCOPIC = strHPC_MICROSCOPIC
                ' A blank serial is sent for a result that was never saved; a filled serial names
                ' the saved result.
                .HPC_SLNO = hidHpcSlno.Value.Trim
                strHPC_SPECIMEN = CKEditorControlNoSpecimen.Text
                If (strHPC_SPECIMEN.Length > 0 AndAlso Not strHPC_SPECIMEN.Contains("font-size:")) Then
                    strHPC_SPECIMEN = strHPC_SPECIMEN.Replace("<p", "<p><span class='clsfontsize'  ").Replace("</p>", "</span></p> ")
                End If

                .HPC_SPECIMEN = strHPC_SPECIMEN

                strHPC_SITETAKEN = CKEditorControlSiteTypSpecimen.Text
                If (strHPC_SITETAKEN.Length > 0 AndAlso Not strHPC_SITETAKEN.Contains("font-size:")) Then
                    strHPC_SITETAKEN = strHPC_SITETAKEN.Replace("<p", "<p><span class='clsfontsize' ").Replace("</p>", "</span></p> ")
                End If

                .HPC_SITETAKEN = strHPC_SITETAKEN
                .LT_CODE = HidDoneby.Value.Trim

                ' Each section's review box becomes "Y" when ticked and "N" otherwise.
                If chkClincHistory.Checked Then
                    .HPC_CLICHECK = "Y"
                Else
                    .HPC_CLICHECK = "N"
                End If
                If chkClincImpress.Checked Then
                    .HPC_HISCHECK = "Y"
                Else
                    .HPC_HISCHECK = "N"
                End If
                If chkNoSpecimen.Checked Then
                    .HPC_SPECHECK = "Y"
                Else
                    .HPC_SPECHECK = "N"
                End If
                If chkGrossDesciption.Checked Then
                    .HPC_MACCHECK = "Y"
                Else
                    .HPC_MACCHECK = "N"
                End If
                If chkMicroScopicDescription.Checked Then
                    .HPC_MICCHECK = "Y"
                Else
                    .HPC_MICCHECK = "N"
                End If
                If chkDiagnosis.Checked Then
                    .HPC_DIACHECK = "Y"
                Else
                    .HPC_DIACHECK = "N"
                End If
                If chkSiteTypSpecimen.Checked Then
                    .HPC_SITCHECK = "Y"
                Else
                    .HPC_SITCHECK = "N"
                End If
                If chkComment.Checked Then
                    .HPC_COMCHECK = "Y"
                Else
                    .HPC_COMCHECK = "N"
                End If


                ' A section whose setting status is "N" is hidden on the form, so its flag is
                ' forced to "Y" and cannot hold back completion.
                If dtRvewflg.Rows(0).Item("HPC_STATUS") = "N" Then
                    .HPC_SPECHECK = "Y"
                End If

                If dtRvewflg.Rows(1).Item("HPC_STATUS") = "N" Then
                    .HPC_SITCHECK = "Y"
                End If
                If dtRvewflg.Rows(2).Item("HPC_STATUS") = "N" Then
                    .HPC_CLICHECK = "Y"
                End If
                If dtRvewflg.Rows(3).Item("HPC_STATUS") = "N" Then
                    .HPC_HISCHECK = "Y"
                End If
                If dtRvewflg.Rows(4).Item("HPC_STATUS") = "N" Then
                    .HPC_MACCHECK = "Y"
                End If
                If dtRvewflg.Rows(5).Item("HPC_STATUS") = "N" Then
                    .HPC_MICCHECK = "Y"
                End If
                If dtRvewflg.Rows(6).Item("HPC_STATUS") = "N" Then
                    .HPC_DIACHECK = "Y"
                End If
                If dtRvewflg.Rows(7).Item("HPC_STATUS") = "N" Then
                    .HPC_COMCHECK = "Y"
                End If

                ' The result is marked entered when all eight flags are "Y", and the completed box
                ' is then ticked for the user. For example, with the comment section disabled and
                ' every other box ticked, the comment flag is forced to "Y" and the result counts
                ' as complete. A completed box the user ticks also marks it entered, even with
                ' flags left at "N".
                If .HPC_HISCHECK = "Y" And .HPC_CLICHECK = "Y" And .HPC_SPECHECK = "Y" And .HPC_MACCHECK = "Y" And .HPC_MICCHECK = "Y" And .HPC_DIACHECK = "Y" And .HPC_SITCHECK = "Y" And .HPC_COMCHECK = "Y" Then
                    .TSC_ENTERED = "Y"
                    chkResultCompleted.Checked = True
                End If
                If chkResultCompleted.Checked Then
                    .TSC_ENTERED = "Y"
                End If
                .LAB_NO = txtLabNo.Value.Trim
                .MultiHospitalCode = Session("HoCode")
                .OuCode = Session("LbCode")
                .UserCode = Session("UserCode")

                ' Hide and provisional are set only when ticked; unticked leaves the DTO's own
                ' default value.
                If ChkHideresult.Checked = True Then
                    .HideResult = "Y"
                End If

                If chkproresult.Checked = True Then
                    .ProvisionalResult = "P"
                End If

                ' The footer note and addendum are sent only when they are non-empty; the addendum
                ' gets the same font-size wrapping as the editor sections.
                If txtFooterNote.Text <> "" Then

                    .FooterNote = txtFooterNote.Text
                End If

                If txtAddendum.Text <> "" Then
                    HPC_ADDENDUM = txtAddendum.Text
                    If (HPC_ADDENDUM.Length > 0 AndAlso Not HPC_ADDENDUM.Contains("font-size:")) Then
                        HPC_ADDENDUM = HPC_ADDENDUM.Replace("<p", "<p><span class='clsfontsize' ").Replace("</p>", "</span></p> ")
                    End If
                    .HPC_ADDENDUM = HPC_ADDENDUM

                End If
                ' The collected date is required. This and the date checks below run after the DTO
                ' is mostly filled, and any failure returns with nothing saved.
                If txtCollectedOn.Value.Trim = "" Then
                    _genFn.RunScript(Me, "ShowError('Warning','Enter collected date')", False)
                    txtCollectedOn.Focus()
                    Exit Sub
                End If
                ' ConvertToDate writes the parsed date straight into the DTO field and returns
                ' False when the text does not match dd/MM/yyyy.
                If Not _genFn.ConvertToDate(txtCollectedOn.Value.Trim(), .HPD_COLLECT, "dd/MM/yyyy") Then
                    _genFn.RunScript(Me, "ShowError('Warning','Error on collected date format ')", False)
                    txtCollectedOn.Focus()
                    Exit Sub
                End If


                If Not _genFn.ConvertToDate(txtDateReceived.Value.Trim(), .HPD_RECVD, "dd/MM/yyyy") Then
                    _genFn.RunScript(Me, "ShowError('Warning','Error on received date format ')", False)
                    txtDateReceived.Focus()
                    Exit Sub
                End If

                If Not _genFn.ConvertToDate(txtDateReportOn.Value.Trim(), .HPD_REPORTON, "dd/MM/yyyy") Then
                    _genFn.RunScript(Me, "ShowError('Warning','Error on report on date format ')", False)
                    txtDateReportOn.Focus()
                    Exit Sub
                End If

                Dim actualDateOnform As Date
                If Not DivBillDate.InnerText.Trim().Length <= 0 Then
                    ' A bill date that cannot be parsed throws; the Catch below turns it into the
                    ' general error message.
                    If Not _genFn.ConvertToDate(DivBillDate.InnerText.Trim(), actualDateOnform, "dd/MM/yyyy") Then
                        Throw New Exception("Error on bill date format ")
                    End If
                End If

                ' Only a received date strictly earlier than the bill date is rejected, so the
                ' same day passes. When the bill date text is empty, actualDateOnform keeps the
                ' default Date value, the earliest possible date, so this check never rejects.
                If Not IsNothing(actualDateOnform) Then

                    If .HPD_RECVD < actualDateOnform Then
                        _genFn.RunScript(Me, "ShowError('Warning','Received date should be greater than billed date');", True)
                        txtDateReceived.Focus()
                        Exit Sub
                    End If
                End If
                .BillDate = actualDateOnform
                .Pt_NO = DivPtId.InnerText.Trim()
                If chkCorrelated.Checked Then
                    .HPC_CLINICALYCORELATED = "Y"
                Else
                    .HPC_CLINICALYCORELATED = "N"
                End If

                ' The verifying doctor's code is sent only when the hidden field has one.
                If hdnVerifiedBy.Value <> "" Then
                    .DoubleCheckDoCode = hdnVerifiedBy.Value.Trim
                End If

            End With

            ' The save returns the DTO with a status. "T" stores the new serial and reloads the
            ' whole form from the saved data. "C" means an item named in ReturnRemark is already
            ' verified and nothing is saved. Any other status shows a general error.
            HistoResult = New LabResultBLL().SaveHistopathologyResult(HistoResult)
            If HistoResult.ReturnStatus = "T" Then
                hidHpcSlno.Value = HistoResult.HPC_SLNO.Trim
                _genFn.RunScript(Me, "ShowError('Info','Data saved successfully')", False)
                LoadLabResult()
            ElseIf HistoResult.ReturnStatus = "C" Then
                _genFn.RunScript(Me, "ShowError('Warning','Cannot save the result, " & HistoResult.ReturnRemark & " is already verified ');", True)
            Else
                _genFn.RunScript(Me, "ShowError('Warning','There is an error')", False)
            End If

        Catch e As Exception
            _genFn.RunScript(Me, "ShowError('Warning','There is an error')", False)
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & e.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, e, "", "")
        End Try
    End Sub
    Protected Sub btnTempSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTempSave.ServerClick
        SaveHistoResult()
    End Sub
    ''' <summary>
    ''' Each checked template's text is appended to the gross description as its own paragraph, in
    ''' list order, after the existing text. Pressing the button twice appends the same paragraphs
    ''' again.
    ''' </summary>
    Protected Sub btnRetrive_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRetrive.ServerClick
        For Each itmTemplate As ListItem In chkListGrossTemplates.Items
            If itmTemplate.Selected Then
                CKEditorControlGrossDesciption.Text = CKEditorControlGrossDesciption.Text & "<p>" & itmTemplate.Text & "</p>"
            End If
        Next
    End Sub
    ''' <summary>The Pathologist box's list: the lab technicians whose name holds the typed text, as code and name.</summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function GetLabTechnicians(ByVal name As String) As Object
        Return NameList(New LabResultBLL().GetLabTechnicians(name))
    End Function
    ''' <summary>The Doctor box's list: the doctors whose name holds the typed text, as code and name.</summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function GetDoctors(ByVal name As String) As Object
        Return NameList(New LabResultBLL().GetDoctors(name))
    End Function
    ''' <summary>
    ''' Column 0 of each row becomes code and column 1 becomes name, so the lookup tables must keep
    ''' that column order; the array is what the page methods above return to the client.
    ''' </summary>
    Private Shared Function NameList(ByVal dtNames As DataTable) As Object
        Return dtNames.Rows.Cast(Of DataRow)().Select(Function(row) New With {.code = row(0), .name = row(1)}).ToArray()
    End Function
    ''' <summary>
    ''' The print handler collects this bill's printable results into a table, puts the table in
    ''' Session("PrintData") and opens the print preview. Blocked rows are left out, and hidden rows
    ''' are kept only for users with the hidden-result right.
    ''' </summary>
    Protected Sub btnPrint_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.ServerClick
        Try

            Dim dtTestDetails As New DataTable
            Dim dtResults As New DataTable
            Dim objLabBLL As New LabResultBLL
            Dim drTestDetl As DataRow
            Dim PreviewUrl As String

            ' Only report types H, T, J and K for this bill count are fetched. The count from the
            ' query string has each single quote doubled before it is placed in the filter text.
            dtTestDetails = objLabBLL.GetResultVerification("", System.Web.HttpContext.Current.Session("lbCode"), " and TESTRESULT.PDC_TESTREPTYPE in ('H','T','J','K') " & " and testresult.BMC_CNT='" & Replace(Request.Item("bmcCnt"), "'", "''") & "'", System.Web.HttpContext.Current.Session("HoCode"), Request.Item("BmcSlno"), "", False, False, False)

            If dtTestDetails.Rows.Count > 0 Then
                Dim iRGivenResultHid As Integer = 0

                iRGivenResultHid = CType(ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='ALLOW_TO_VIEW_HIDDEN_RESU'").Count
                dtResults.Columns.Add("BmcSlno")
                dtResults.Columns.Add("BmcCnt")
                dtResults.Columns.Add("BmNo")
                dtResults.Columns.Add("PdCode")
                dtResults.Columns.Add("PdSubCode")
                dtResults.Columns.Add("REPTYPE")
                dtResults.Columns.Add("PGCODE")
                dtResults.Columns.Add("SMC_SLNO")
                For Each rwTestDetl As DataRow In dtTestDetails.Rows
                    drTestDetl = dtResults.NewRow
                    ' Rows printed as "B" are always skipped. Rows with tsc_resulthide = "Y" are
                    ' added only with the hidden-result right; all other rows are added as they
                    ' are.
                    If Not rwTestDetl("tsc_printed") = "B" Then
                        If rwTestDetl("tsc_resulthide") = "Y" Then
                            If iRGivenResultHid > 0 Then
                                drTestDetl.Item("BmcSlno") = rwTestDetl.Item("BMC_SLNO")
                                drTestDetl.Item("BmcCnt") = rwTestDetl.Item("BMC_CNT")
                                drTestDetl.Item("BmNo") = rwTestDetl.Item("bm_no")
                                drTestDetl.Item("PdCode") = rwTestDetl.Item("PD_CODE")
                                drTestDetl.Item("PdSubCode") = rwTestDetl.Item("TSC_PDCODESUB")
                                drTestDetl.Item("REPTYPE") = rwTestDetl.Item("PDC_REPTYPE")
                                drTestDetl.Item("PGCODE") = rwTestDetl.Item("pg_code")
                                drTestDetl.Item("SMC_SLNO") = rwTestDetl.Item("SMC_SLNO")
                                dtResults.Rows.Add(drTestDetl)
                            End If
                        Else
                            drTestDetl.Item("BmcSlno") = rwTestDetl.Item("BMC_SLNO")
                            drTestDetl.Item("BmcCnt") = rwTestDetl.Item("BMC_CNT")
                            drTestDetl.Item("BmNo") = rwTestDetl.Item("bm_no")
                            drTestDetl.Item("PdCode") = rwTestDetl.Item("PD_CODE")
                            drTestDetl.Item("PdSubCode") = rwTestDetl.Item("TSC_PDCODESUB")
                            drTestDetl.Item("REPTYPE") = rwTestDetl.Item("PDC_REPTYPE")
                            drTestDetl.Item("PGCODE") = rwTestDetl.Item("pg_code")
                            drTestDetl.Item("SMC_SLNO") = rwTestDetl.Item("SMC_SLNO")
                            dtResults.Rows.Add(drTestDetl)
                        End If

                    End If
                Next
            End If

            PreviewUrl = "ResultPrintPreview.aspx?Page=ResultPrint"
            ' The session table is replaced even when it is empty, so earlier print data does not
            ' stay behind.
            Session("PrintData") = dtResults
            If dtResults.Rows.Count > 0 Then
                _genFn.RunScript(Me, "PrintPreview('" & PreviewUrl & "');", True)
            Else
                ' This message also covers the case where no test rows were found at all, not only
                ' rows filtered out by rights.
                _genFn.RunScript(Me, "ShowError('Warning','Sorry you have no permission to view hidden or blocked results ');", True)
            End If

        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Warning','Something wrong happens');", True)
        End Try
    End Sub



    ''' <summary>
    ''' LoadFileds reads the histopathology settings by row position: 0 specimen, 1 site and type, 2
    ''' clinical history, 3 clinical impression, 4 gross, 5 microscopic, 6 diagnosis and 7 comment.
    ''' Status "Y" shows the section with its display name. Any other status still sets the label
    ''' but hides the cell with display:none. Row 7 sets no label and only hides.
    ''' </summary>
    Private Sub LoadFileds()
        Try
            Dim objLabBLL As New LabResultBLL
            Dim dsReviewSetting As New DataTable
            dsReviewSetting = objLabBLL.GetHistopathologySettings()
            If dsReviewSetting.Rows(0).Item("HPC_STATUS") = "Y" Then
                lblNoSpecimen.InnerText = dsReviewSetting.Rows(0).Item("HPC_DISPNAME")
            Else
                lblNoSpecimen.InnerText = dsReviewSetting.Rows(0).Item("HPC_DISPNAME")
                tdNoSpecimen.Style.Add("display", "none")

            End If
            If dsReviewSetting.Rows(1).Item("HPC_STATUS") = "Y" Then
                LblSiteTypeSpecimen.InnerText = dsReviewSetting.Rows(1).Item("HPC_DISPNAME")
            Else
                LblSiteTypeSpecimen.InnerText = dsReviewSetting.Rows(1).Item("HPC_DISPNAME")
                tdSiteTypeSpecimen.Style.Add("display", "none")
            End If
            If dsReviewSetting.Rows(2).Item("HPC_STATUS") = "Y" Then
                lblClinicalHistory.InnerText = dsReviewSetting.Rows(2).Item("HPC_DISPNAME")
            Else
                lblClinicalHistory.InnerText = dsReviewSetting.Rows(2).Item("HPC_DISPNAME")
                tdClinicalHistory.Style.Add("display", "none")
            End If
            If dsReviewSetting.Rows(3).Item("HPC_STATUS") = "Y" Then
                lblClinicalImpression.InnerText = dsReviewSetting.Rows(3).Item("HPC_DISPNAME")
            Else
                lblClinicalImpression.InnerText = dsReviewSetting.Rows(3).Item("HPC_DISPNAME")
                tdClinicalImpression.Style.Add("display", "none")
            End If

            If dsReviewSetting.Rows(4).Item("HPC_STATUS") = "Y" Then
                lblGrossDescription.InnerText = dsReviewSetting.Rows(4).Item("HPC_DISPNAME")
            Else
                lblGrossDescription.InnerText = dsReviewSetting.Rows(4).Item("HPC_DISPNAME")
                tdGrossDescription.Style.Add("display", "none")
            End If

            If dsReviewSetting.Rows(5).Item("HPC_STATUS") = "Y" Then
                lblmicroDescription.InnerText = dsReviewSetting.Rows(5).Item("HPC_DISPNAME")
            Else
                lblmicroDescription.InnerText = dsReviewSetting.Rows(5).Item("HPC_DISPNAME")
                tdMicroDescription.Style.Add("display", "none")
            End If
            If dsReviewSetting.Rows(6).Item("HPC_STATUS") = "Y" Then
                lblDiagnosis.InnerText = dsReviewSetting.Rows(6).Item("HPC_DISPNAME")
            Else
                lblDiagnosis.InnerText = dsReviewSetting.Rows(6).Item("HPC_DISPNAME")
                tdDiagnosis.Style.Add("display", "none")
            End If

            If dsReviewSetting.Rows(7).Item("HPC_STATUS") = "Y" Then
            Else
                tdComment.Style.Add("display", "none")
            End If

        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Warning','Something wrong happens');", True)
        End Try
    End Sub
    ''' <summary>
    ''' The previous-result preview reads the rights again from the menu service instead of
    ''' ViewState. It gets this bill's results for temporary print and uses the same blocked and
    ''' hidden filtering as printing. It then opens the preview in ResultPreview mode with
    ''' PrintStat=N and Mode=P.
    ''' </summary>
    Protected Sub btnViewpreResult_ServerClick(sender As Object, e As EventArgs) Handles btnViewpreResult.ServerClick

        Try
            Dim BmcSlno As String

            Dim UserRights As DataTable
            Dim ResultRigs As Integer

            BmcSlno = Request.Item("BmcSlno")
            Dim objMenuBLL As New MenuBLL
            UserRights = objMenuBLL.GetUserMenuData(System.Web.HttpContext.Current.Session("HoCode"), System.Web.HttpContext.Current.Session("UserCode"), System.Web.HttpContext.Current.Session("UserName"), "LR", "S", "")
            ResultRigs = UserRights.Select("CMENU_UNIQUEID='ALLOW_TO_VIEW_HIDDEN_RESU'").Count
            Dim drTestDetl As DataRow
            Dim dtResults As New DataTable
            dtResults.Columns.Add("BmcSlno")
            dtResults.Columns.Add("BmcCnt")
            dtResults.Columns.Add("BmNo")
            dtResults.Columns.Add("PdCode")
            dtResults.Columns.Add("PdSubCode")
            dtResults.Columns.Add("REPTYPE")
            dtResults.Columns.Add("PGCODE")
            dtResults.Columns.Add("SMC_SLNO")
            Dim dtTestDetails As New DataTable
            ' This source names the hidden flag tsc_resulthideParam and the report type
            ' PDC_TESTREPTYPE, unlike the print handler's tsc_resulthide and PDC_REPTYPE.
            dtTestDetails = New LabResultBLL().GetSelectedResultForTempPrint(BmcSlno)

            ' The rows are typed As Object, so the column lookups below are late-bound and fail at
            ' run time if a column name is missing.
            For Each rwTestDetl As Object In dtTestDetails.Rows
                drTestDetl = dtResults.NewRow
                If Not rwTestDetl("tsc_printed") = "B" Then
                    If rwTestDetl("tsc_resulthideParam") = "Y" Then
                        If ResultRigs > 0 Then
                            drTestDetl.Item("BmcSlno") = rwTestDetl("BMC_SLNO")
                            drTestDetl.Item("BmcCnt") = rwTestDetl("BMC_CNT")
                            drTestDetl.Item("BmNo") = rwTestDetl("BM_NO")
                            drTestDetl.Item("PdCode") = rwTestDetl("pd_code")
                            drTestDetl.Item("PdSubCode") = rwTestDetl("TSC_PDCODESUB")
                            drTestDetl.Item("REPTYPE") = rwTestDetl("PDC_TESTREPTYPE")
                            drTestDetl.Item("PGCODE") = rwTestDetl("PG_CODE")
                            drTestDetl.Item("SMC_SLNO") = rwTestDetl("SMC_SLNO")
                            dtResults.Rows.Add(drTestDetl)
                        End If
                    Else
                        drTestDetl.Item("BmcSlno") = rwTestDetl("BMC_SLNO")
                        drTestDetl.Item("BmcCnt") = rwTestDetl("BMC_CNT")
                        drTestDetl.Item("BmNo") = rwTestDetl("BM_NO")
                        drTestDetl.Item("PdCode") = rwTestDetl("pd_code")
                        drTestDetl.Item("PdSubCode") = rwTestDetl("TSC_PDCODESUB")
                        drTestDetl.Item("REPTYPE") = rwTestDetl("PDC_TESTREPTYPE")
                        drTestDetl.Item("PGCODE") = rwTestDetl("PG_CODE")
                        drTestDetl.Item("SMC_SLNO") = rwTestDetl("SMC_SLNO")
                        dtResults.Rows.Add(drTestDetl)
                    End If
                End If
            Next


            ' The preview opens only when at least one row passed the filters; otherwise the user
            ' is told that no result was found.
            If dtResults.Rows.Count > 0 Then

                Dim Preview As String
                Dim PrintMode As String
                PrintMode = "P"
                Preview = "ResultPrintPreview.aspx?Page=ResultPreview"
                Preview = Preview & "&PrintStat=" & "N" & "&Mode=" & PrintMode
                Session("PrintData") = dtResults
                _genFn.RunScript(Me, "PrintPreview('" & Preview & "');", False)
            Else
                _genFn.RunScript(Me, "ShowError('Warning','No result found ');", False)
            End If

        Catch ex As Exception
            ' The user sees the warning before the error is logged with the method name and
            ' request URL.
            _genFn.RunScript(Me, "ShowError('Warning','Failed to load previous result print ');", False)
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
End Class
