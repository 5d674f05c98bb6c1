Imports Cylaza.Mediware.CAS.Core

Partial Class LabResult_ResultPrintPreview
    Inherits System.Web.UI.Page
    Dim _genFn As New GenFunction
    Private _labBLL As New LabResultBLL
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This runs before the Try, so a request with no signed-in user is redirected to sign-in
        ' before the session is read.
        _genFn.CheckSession()
        Try
            ' PrintData is the DataTable left in the session by the page that opens this one; each
            ' row needs BmcSlno, BmcCnt, PdCode and PdSubCode. Without it, the Catch shows the
            ' failure text.
            Dim dtPrintData As DataTable = CType(Session("PrintData"), DataTable)
            ' Read once and shared by every report on the page.
            Dim dsReviewSetting As DataTable = _labBLL.GetHistopathologySettings()
            Dim sbReports As New System.Text.StringBuilder()
            For Each rwPrint As DataRow In dtPrintData.Rows
                AppendReport(sbReports, rwPrint, dsReviewSetting)
            Next
            divReports.InnerHtml = sbReports.ToString()
            ' Only Page=ResultPrint opens the browser's print dialog. Other values, such as
            ' ResultPreview, just show the reports.
            If Request.Item("Page") = "ResultPrint" Then
                _genFn.RunScript(Me, "window.print();", False)
            End If
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            divReports.InnerText = "Failed to load the result"
        End Try
    End Sub

    ' One result's report: the patient and bill, the test, the sections that the settings show, and the footer note.
    Private Sub AppendReport(ByVal sbReports As System.Text.StringBuilder, ByVal rwPrint As DataRow, ByVal dsReviewSetting As DataTable)
        ' The session's lab code goes in as ouCode. The three empty arguments are not used for
        ' histopathology.
        Dim dtBillDetl As DataTable = _labBLL.GetNormalValueResult(rwPrint("BmcSlno"), "", Session("LbCode"), Session("HoCode"), rwPrint("PdCode"), rwPrint("BmcCnt"), "", "")
        ' The histopathology row is keyed by the sub-code, hence PdSubCode here; 'N' keeps only
        ' results that are not cancelled.
        Dim dtResults As DataTable = _labBLL.GetHistoPathologyResult(rwPrint("BmcSlno"), rwPrint("PdSubCode"), rwPrint("BmcCnt"), "N"c)
        ' A row without bill details or a saved result is skipped silently, so the other reports
        ' still appear.
        If dtBillDetl.Rows.Count = 0 OrElse dtResults.Rows.Count = 0 Then Exit Sub
        Dim rwBill As DataRow = dtBillDetl.Rows(0)
        Dim rwResult As DataRow = dtResults.Rows(0)
        sbReports.Append("<div class=""report""><table style=""width:100%;""><tr>")
        sbReports.Append("<td>Patient: " & Server.HtmlEncode(rwBill("Sac_Alias") & ". " & rwBill("PTC_NAME")) & " (" & Server.HtmlEncode(rwBill("PT_NO")) & ")</td>")
        sbReports.Append("<td>Bill No.: " & Server.HtmlEncode(rwBill("BM_NO")) & "</td>")
        ' The invariant culture fixes the bill date as dd/MM/yyyy whatever the server's culture.
        sbReports.Append("<td>Bill Date: " & CDate(rwBill("bmd_date")).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "</td></tr><tr>")
        sbReports.Append("<td>Lab No.: " & Server.HtmlEncode(rwResult("LAB_NO").ToString()) & "</td>")
        sbReports.Append("<td>Ref. Doctor: " & Server.HtmlEncode(rwResult("HPC_DOCTOR").ToString()) & "</td>")
        sbReports.Append("<td>Hospital: " & Server.HtmlEncode(rwResult("HDC_HOSP").ToString()) & "</td></tr></table>")
        sbReports.Append("<h2>" & Server.HtmlEncode(rwBill("Test")) & "</h2>")
        ' Index i must match row i of the settings, which arrive ordered by hps_order. With fewer
        ' than eight settings rows, Rows(i) throws and the whole page shows the failure text.
        Dim strSections() As String = {"HPC_SPECIMEN", "HPC_SITETAKEN", "HPC_HISTORY", "HPC_CLINICAL", "HPC_MACROSCOPIC", "HPC_MICROSCOPIC", "HPC_DIAGNOSIS", "HDC_COMMENTDETL"}
        For i As Integer = 0 To strSections.Length - 1
            If dsReviewSetting.Rows(i).Item("HPC_STATUS") = "Y" Then
                ' Captions are encoded, but section text is appended as stored, so the editor's
                ' HTML markup renders.
                sbReports.Append("<div class=""caption"">" & Server.HtmlEncode(dsReviewSetting.Rows(i).Item("HPC_DISPNAME")) & "</div>" & rwResult(strSections(i)).ToString())
            End If
        Next
        Dim dtInterpretn As DataTable = _labBLL.GetInterPretation(rwPrint("BmcSlno"), rwPrint("BmcCnt"), rwPrint("PdSubCode"), rwPrint("PdSubCode"), "N"c, "Y"c, "N")
        If dtInterpretn.Rows.Count > 0 Then
            ' The footer note is likewise HTML appended as stored.
            sbReports.Append("<div class=""caption"">Footer Note</div>" & dtInterpretn.Rows(0).Item("interepretation").ToString())
        End If
        sbReports.Append("</div>")
    End Sub
End Class
