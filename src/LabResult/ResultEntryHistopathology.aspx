<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="ResultEntryHistopathology.aspx.vb"
    Inherits="LabResult_ResultEntryHistopathology" %>

<%@ Register Assembly="CKEditor.NET" Namespace="CKEditor.NET" TagPrefix="CKEditor" %>
<html>
    <head>
        <link rel="stylesheet" href="../lib/jquery-ui/dist/themes/base/jquery-ui.min.css" />
        <script src="../lib/jquery/dist/jquery.min.js"></script>
        <script src="../lib/jquery-ui/dist/jquery-ui.min.js"></script>
        <script src="../Scripts/LabResult.js"></script>
    </head>
    <body>
        <form id="DischargeRequest" runat="server">
    <asp:scriptmanager id="ScriptManager1" runat="server">
    </asp:scriptmanager>
            <asp:updateprogress id="divLoadMessage" runat="server">
                <ProgressTemplate>
                <div class="divLoadStatus">
                    Processing.. Please Wait...</div>
            </ProgressTemplate>
            </asp:updateprogress>
    <asp:updatepanel id="updMessage" runat="server">
                <ContentTemplate>

                <div class="divMainContainer" style="width: 94%;">
                    <div class="title_bar">
                        RESULT ENTRY-HISTOPATHOLOGY
                    </div>
                        <div> 
                             <table width="100%">
                     <tr>
                    <td style="width:20%;" >     
                        <asp:checkboxlist id="chkListGrossTemplates" runat="server" 
                        cssclass="chkBoxList" repeatcolumns="1" repeatlayout="Table" >
                        </asp:checkboxlist> 
                    </td>
                    <td style="width:20% ;">
                    
                    </td>
                    <td style="width:25%;">
                    
                      <input  type ="button" id="btnRetrive" value ="Retrieve" style="text-align:right;float:right; margin-top: 0%;"
                               runat="server" class ="NewButton"/>
                </td> 
             
                  
            </tr>
        </table>
                        <div style="float: left; width:100%;padding-left: 10px;">
                    <table style="width: 100%;">
                        <tr>
                            <td>
                            <div class="bedshift_popup_txt1">
                                    Ward</div>
                                <div id="DivPtId" runat="server" class="bedshift_popup_txt2">
                                </div>
                            </td>
                            <td>
                            <div class="bedshift_popup_txt1">
                                    Patient Name</div>
                                <div id="DivPtName" runat="server" class="bedshift_popup_txt2">
                                </div>
                            </td>
                           <td style="width:35%;">
                          <div class="bedshift_popup_txt1">
                                    Gender/Age</div>
                                <div id="DivPtAge" runat="server" style=" " class="bedshift_popup_txt2">
                                </div>
                                <div id="DivPtype" runat="server" style="float:right;">
                                </div>
                            </td>
                            <td>
                            <div class="bedshift_popup_txt1">
                                    Bill No.</div>
                                <div id="DivBillNo" runat="server" class="bedshift_popup_txt2">
                                </div>
                           
                            </td>
                            <td>
                                        <div id="DvSample" runat="server">
                                <div class="bedshift_popup_txt1">
                                    Sample #</div>
                                <div id="DivSample" runat="server" class="bedshift_popup_txt2">
                                </div>
                                     </div>
                                
                   
                                <input type="hidden" runat="server" id="hidSex" />
                                <input type="hidden" runat="server" id="hidDayAge" />
                                <input type="hidden" runat="server" id="hidMothAge" />
                                <input type="hidden" runat="server" id="hidYearAge" />
                            </td>
                            <td>
                                 <div class="bedshift_popup_txt1">
                                    Bill Date</div>
                                <div id="DivBillDate" runat="server" class="bedshift_popup_txt2">
                                </div>
                             <div id="DivpatType" runat="server" style="margin-right: 2px;">
                              </div>
                            </td>
                            <td>
                             <div id="DivDoctor" runat="server" class="bedshift_popup_txt2">
                                </div>
                                <div id="DivHospitalClinic" runat="server" class="bedshift_popup_txt2">
                                </div>  
                            </td>
                          <td>
                                <div id="DivworkList" runat="server">
                                <div class="bedshift_popup_txt1">
                                    Worklist #</div>
                                <div id="DivworkListNo" runat="server" class="bedshift_popup_txt2">
                                </div>
                                    </div>
                            </td>
                        </tr>
                      
                    </table>
                </div>
        
                <input runat="server" type="hidden" id="HidBmcCnt" />
                <input runat="server" type="hidden" id="HidBmcSlno" />
                <input runat="server" type="hidden" id="hidHpcSlno" />
                <input runat="server" type="hidden" id="HidPD_CODE" />
                    <h1>
                    <label id="lblProcedure" runat="server">
                        </label>
                    </h1>
                     <table id="tblAll" runat="server" style="float: left; padding-left: 8px;" width="100%">
                        <tr id="trhead1" runat="server">
                            <td colspan="3">
                                <table style="width: 100%;">
                                    <tr>
                                        <td style="width:20%;text-align:left;">
                                            <input runat="server" type="text" id="txtAditionl" name="" maxlength="30" class=""
                                                style="width: 90%;" tabindex="1" placeholder="Additional Comments" autocomplete="off" />
                                        </td>
                                          <td style="width:20%;text-align:left;">
                                            Lab No.
                                            <input runat="server" type="text" id="txtLabNo" name="txtLabNo" maxlength="15" class=""
                                                style="width: 65%;" tabindex="2" autocomplete="off" />
                                        </td>
                                          <td style="width:18%;text-align:left;">
                                            Collected On
                                            <input runat="server" type="text" id="txtCollectedOn" name="txtCollectedOn" style="width: 42%"
                                                placeholder="dd/mm/yyyy" class="" tabindex="3" onclick="javascript: DrawPickers('txtCollectedOn')"
                                                readonly autocomplete="off" />
                                        </td>
                                            <td style="width:18%;text-align:left;">
                                            Received On
                                            <input runat="server" type="text" id="txtDateReceived" name="txtDateReceived" style="width: 42%"
                                                placeholder="dd/mm/yyyy" class="" tabindex="3" onclick="javascript: DrawPickers('txtDateReceived')"
                                                readonly autocomplete="off" />
                                        </td>
                                           <td style="width:17%;text-align:left;">
                                            Report On
                                            <input runat="server" type="text" id="txtDateReportOn" name="txtDateReportOn" placeholder="dd/mm/yyyy"
                                                onclick="javascript: DrawPickers('txtDateReportOn')" style="width: 43%"
                                                readonly class="" tabindex="4" autocomplete="off" />
                                        </td>
                                           
                                    </tr>
                                </table>
                            </td>
                        </tr>
                          <tr id="trHead2" runat="server">
                            <td colspan="3">
                                <table style="width: 50%;">
                                    <tr>
                                        <td style="width: 15%;">
                                            Ref.Doctor&nbsp;<input runat="server" type="text" id="txtRefDoctor" maxlength="50" style="width:66%"
                                                tabindex="5" autocomplete="off" class="" name="txt" />   </input>
                                                <input runat="server" type="hidden" id="hidRefDoctor" name="hidRefDoctor" autocomplete="off" /></input>
                                         
                                        </td>
                                        <td style="width: 20%;">
                                            Hospital&nbsp;<input runat="server" type="text" id="txtHospital" name="txtHospital" maxlength="50"
                                                style="width: 48.4%;" tabindex="6" autocomplete="off" class="" />
                                                <input runat="server" type="hidden" id="hidHospital" name="hidRefDoctor" autocomplete="off" />
                                        </td>
                                    </tr>
                                </table>
                            </td>
                        </tr>
                        <tr>
                            <td colspan="3">
                      
                          <table style="width:100%;">
                            <tr runat="server">
                           <td id="tdNoSpecimen" runat="server" style="font-weight:bold;" class="TDLabel">
                                <label runat="server" id="lblNoSpecimen" class="caption">
                                </label>
                           <input type="checkbox" runat="server" class="chkSUb" id="chkNoSpecimen" />
                            
                                      <div style="float: left;  margin-top:1%;">
                                            <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" Height="100px" id="CKEditorControlNoSpecimen"
                                        cssclass="Mandatory"> </CKEditor:CKEditorControl>
                                        </div>   
                            </td>
                           <td id="tdSiteTypeSpecimen" runat="server" style="font-weight:bold;" class="TDLabel">
                                <label runat="server" id="LblSiteTypeSpecimen" class="caption">
                                </label>
                            <input type="checkbox" runat="server" class="chkSUb" id="chkSiteTypSpecimen" />
                       
                        <div style="float: left;width:100%; margin-top:1%; ">
                                 <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" Height="100px" id="CKEditorControlSiteTypSpecimen"
                                                         cssclass="Mandatory"> </CKEditor:CKEditorControl>
                                               </div>
                            </td>
                        </tr>
                       
                        <tr id="trClinicalHistory" runat="server">
                            <td id="tdClinicalHistory" style="font-weight:bold;" runat="server" class="TDLabel">
                                <label runat="server" id="lblClinicalHistory" class="caption">
                                </label>
                                  <input type="checkbox" runat="server" class="chkSUb" id="chkClincHistory" />
                         
                                   <div style="float: left; margin-top:1%; ">
                                            <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" 
                                    Height="100px" id="CKEditorControlhistory" 
                                    cssclass="Mandatory"></CKEditor:CKEditorControl>
                                        </div>   
                            </td>
                            <td runat="server" id="tdClinicalImpression" style="font-weight:bold;" class="TDLabel">
                                <label runat="server" id="lblClinicalImpression" class="caption">
                                </label> <input type="checkbox" runat="server" class="chkSUb" id="chkClincImpress" />
                             
                              <div style="float: left; width: 100%; margin-top:1%;">
                                            <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" 
                                    Height="100px" id="CKEditorControlClinicExp" 
                                    cssclass="Mandatory"></CKEditor:CKEditorControl>
                                        </div>   
                            </td>
                        </tr>
                       
                           
                        <tr >
                            <td runat="server" id="tdGrossDescription">
                                <label runat="server" id="lblGrossDescription" class="caption">
                                </label>
                               <input type="checkbox" runat="server" class="chkSUb" id="chkGrossDesciption" />
                                <input type="button" value="Template" class="Template" id="btnGrDesc" />
                                <div style="float: left; margin-top:1%;">
                                 <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" 
                                    Height="100px" id="CKEditorControlGrossDesciption" 
                                    cssclass="Mandatory"></CKEditor:CKEditorControl>
                               
                               
                                </div>
                            </td>
                              <td runat="server" id="tdMicroDescription" style="font-weight:bold;">
                                <label runat="server" id="lblmicroDescription" class="caption">
                                </label>
                                  <input type="checkbox" runat="server" class="chkSUb" id="chkMicroScopicDescription" />
                                   <div style="float: left; width: 100%; margin-top:1%;">
                              
                                  <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" 
                                    Height="100px" id="CKEditorControlMicroScopicDescription" 
                                    cssclass="Mandatory"></CKEditor:CKEditorControl>
                                                </div>
                            </td>
                            
                        </tr>
                         
                      
                        <tr>
                            <td runat="server" id="tdDiagnosis" class="TDLabel">
                                <label runat="server" id="lblDiagnosis" class="caption">
                                </label>
                               <input type="checkbox" runat="server" class="chkSUb" id="chkDiagnosis" />
                             
                                  <div style="float: left; margin-top:1%;">
                           
                                  <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" 
                                    Height="100px" id="CKEditorControlDiagnosis" 
                                    cssclass="Mandatory"></CKEditor:CKEditorControl>
                                                </div>
                            </td>
                          
                            <td runat="server" id="tdComment" class="TDLabel">
                                <input type="text" runat="server" id="txtComment" title="Comments"
                                                placeholder="Comments" maxlength="20" tabindex="13" style="width:80%;" />
                                     <input type="checkbox" runat="server" class="chkSUb" id="chkComment" />
                           <div style="float: left; width: 100%; margin-top:1%;">
                            <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" 
                                    Height="100px" id="CKEditorControlCommentDetl" 
                                    cssclass="Mandatory"></CKEditor:CKEditorControl>
                                                </div>
                             
                            </td>
                        </tr>
                          </table>
                            </td>
                        </tr>
                        <tr style="border-collapse:separate; border-spacing:5em;">
                            <td>   <label runat="server" id="lblclinicallyCorrelation">
                Diagnosis is Clinically Co-related
                </label>&nbsp;      <input type="checkbox" runat="server" class="chkSUb" id="chkCorrelated" />


                            </td>
                            <td></td>
                            <td>
                            </td>
                        </tr>
                       
                        <tr style="height:20px;display:none">
                            <td style="width: 100%;" colspan="3" >
                                 <div style="height: 100%; padding-top: 0%; ">
                                        <span class="caption">Addendum</span>
                                         <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" 
                            Height="100px" id="txtAddendum" cssclass="Mandatory"></CKEditor:CKEditorControl>
                                        </div>                                                                  
                            </td>
                        </tr>
                        <tr style="height:20px;" >
                            <td style="width: 100%;" colspan="3" >
                                 <div style="height: 100%; padding-top: 0%; ">
                                         <span class="caption">Footer Note</span>
                                         <CKEditor:CKEditorControl runat="server" BasePath="~/ckeditor" 
                                    Height="100px" id="txtFooterNote" 
                                    cssclass="Mandatory"></CKEditor:CKEditorControl>
                                        </div>                                                                  
                            </td>
                        </tr>
                        <tr>
                            <td style="text-align:right;">
            Doctor&nbsp;<input runat="server" type="text" id="txtVerifiedBy" maxlength="40" style="width: 70%;"
                tabindex="15" name="txtVerifiedBy" autocomplete="off" />
                                            <input id="hdnVerifiedBy" runat="server" type="hidden" />
                </td>
                <td style="text-align:right;">
            Pathologist&nbsp;<input runat="server" type="text" id="txtDoneBy" maxlength="40" style="width: 20%;"
                    tabindex="15" class="Mandatory" name="txtDoneBy"
                    autocomplete="off" />
                                            <input id="HidDoneby" runat="server" type="hidden" />
                </td>
                                        <td>
                                     
                            </td>
                        </tr>
                      
                </table>
                <table style="float: left; width: 100%; padding-left:10px;">
                    <tr>
                    <td style="width: 50%;">
                    <span style="float: left; width: 50%">
                    <asp:checkbox id="chkproresult" runat="server" enabled="False" 
                    style="font-weight: bold;" tabindex="17" text="Provisional Result" />
                                            </span>
          <span style="margin-left: 3%;">
           <input type="checkbox" runat="server" class="chkAll" id="chkResultCompleted" />   </span>
                                            <label style="font-weight: bold;" for="chkResultCompleted">
                                                Result Entry Completed</label>
          <input type="checkbox" tabindex="16" runat="server" id="ChkHideresult" 
                                                autocomplete="off" name="ChkHideresult" /></td>
                    <td style="width: 25%;">
                    <input type="button" runat="server" id="btnViewpreResult" style="width:100px; height: 30px;"
                                                value="View Previous" title="Click Here To View previous entered result in  same bill"
                                                class="NewButton" />
                    </td>
                    <td >
              
                         <input runat="server" type="hidden" id="hdnMode" />
                    <input type="button" runat="server" id="btnSave" style="display: block;width:100px; height: 30px;"
                        accesskey="S" value="Save [Alt+S]" title="Click Here To Save" tabindex="18" class="NewButton  eventSave" />

                           <input type="submit" runat="server" id="btnTempSave" style="height: 30px; width: 100px;display :none " />
                    </td>
                    <td >
          
                           <input type="button" runat="server" id="btnPrint" style="width:100px; height: 30px;"
                                tabindex="19" value="Print[Alt+P]" accesskey="P" title="Click Here To Print Result"
                                class="NewButton eventPreview" />
                    <input runat="server" type="hidden" id="hidMicroSlno" />

                    </td>
                    <td >
                  
                         <input type="button" runat="server" id="btnclose" style="width:100px; height: 30px;"
                               value="Close [Alt+O]" accesskey="O" class="NewButton eventNew" tabindex="20" title="Click Here To Close Window" />
                    </td>
                   
                  
                   
                </tr>
            </table>
            
          
        </div>
            </div>
        </ContentTemplate>
                 <Triggers>
                        <asp:AsyncPostBackTrigger ControlID="btnTempSave" EventName="ServerClick" />
                    </Triggers>
     </asp:updatepanel>
    <!--SummaryDiv"-->
    </form>
</body>
</html>
