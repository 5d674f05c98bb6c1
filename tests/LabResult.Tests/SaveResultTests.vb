Imports System.Globalization

''' <summary>
''' Drives the histopathology result page through Site, and checks both the page's answers and the
''' rows it leaves in the database.
''' </summary>
Public Class SaveResultTests
    ''' <summary>
    ''' Reads one column of the bill's result by joining histopathology to testresult;
    ''' Convert.ToString turns a missing row or a null into an empty string, which later asserts
    ''' treat as nothing saved.
    ''' </summary>
    Private Shared Function Saved(ByVal bill As String, ByVal column As String) As String
        Return Convert.ToString(Site.Sql("SELECT " & column & " FROM histopathology JOIN testresult USING (bmc_slno, bmc_cnt) WHERE bmc_slno = @p0", bill))
    End Function

    <Fact>
    Public Sub SavedResultComesBackOnTheNextOpen()
        Dim bill As String = Site.NewBill()
        Dim page As Site = Site.Open(bill)
        page.Fields("txtLabNo") = "L-77"
        page.Fields("CKEditorControlDiagnosis") = "<p>Benign naevus</p>"
        page.Fields("chkDiagnosis") = "on"
        page.Fields("txtFooterNote") = "<p>Reviewed twice.</p>"
        page.Fields("ChkHideresult") = "on"
        page.Fields("chkproresult") = "on"
        page.Fields("chkCorrelated") = "on"
        page.Fields("txtDoneBy") = "Dr. Vivek Menon"
        ' The hidden fields carry the codes behind the typed names, and the codes are what the
        ' asserts below find stored.
        page.Fields("HidDoneby") = "LT2"
        page.Fields("txtVerifiedBy") = "Dr. Suresh Kumar"
        page.Fields("hdnVerifiedBy") = "D1"
        page.Post("btnTempSave")
        Assert.Contains("ShowError('Info','Data saved successfully')", page.Text)
        ' A successful save leaves the print button's opening tag in the answer without a disabled
        ' attribute.
        Assert.DoesNotContain("disabled", page.Tag("btnPrint"))
        Assert.Equal("LT2", Saved(bill, "lt_code"))
        Assert.Equal("D1", Saved(bill, "hpc_fcheckdocode"))
        ' With only the diagnosis box checked, the result is still not marked entered.
        Assert.Equal("N", Saved(bill, "tsc_entered"))

        Dim again As Site = Site.Open(bill)
        Assert.Equal("L-77", again.Fields("txtLabNo"))
        ' The diagnosis comes back wrapped in a font-size span with a trailing space, so the exact
        ' stored markup is expected.
        Assert.Equal("<p><span class='clsfontsize' >Benign naevus</span></p> ", again.Fields("CKEditorControlDiagnosis"))
        Assert.Equal("<p>Reviewed twice.</p>", again.Fields("txtFooterNote"))
        Assert.Equal("Dr. Vivek Menon", again.Fields("txtDoneBy"))
        Assert.Equal("DR. SURESH KUMAR", again.Fields("txtVerifiedBy"))
        For Each box As String In {"chkDiagnosis", "ChkHideresult", "chkproresult", "chkCorrelated"}
            Assert.Equal("on", again.Fields(box))
        Next
        ' Answer collects only checked checkboxes, so an absent key means the gross box stayed
        ' unchecked.
        Assert.False(again.Fields.ContainsKey("chkGrossDesciption"))
    End Sub

    <Fact>
    Public Sub PageChecksStopTheSaveWithTheirMessages()
        Dim bill As String = Site.NewBill()
        ' Bills are dated two days back, so a received date three days back falls before the bill.
        Dim dayBeforeBill As String = Date.Today.AddDays(-3).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        ' Each tuple holds a field, a value and the expected message: a blank date, a year-first
        ' date and an unpadded two-digit-year date each fail.
        For Each check In {("txtCollectedOn", "", "Enter collected date"), ("txtCollectedOn", "2026-12-01", "Error on collected date format"),
                           ("txtDateReportOn", "1/1/26", "Error on report on date format"),
                           ("txtDateReceived", dayBeforeBill, "Received date should be greater than billed date")}
            Dim page As Site = Site.Open(bill)
            page.Fields(check.Item1) = check.Item2
            page.Post("btnTempSave")
            Assert.Contains(check.Item3, page.Text)
            Assert.DoesNotContain("disabled", page.Tag("txtDoneBy"))
        Next
        Dim clerk As Site = Site.Open(bill, "CLERK")
        clerk.Post("btnTempSave")
        Assert.Contains("Please enter technician/pathologist", clerk.Text)
        Assert.Contains("disabled", clerk.Tag("txtDoneBy"))
        ' None of the refused posts stored a row for this bill.
        Assert.Equal("", Saved(bill, "hpc_slno"))
    End Sub

    <Fact>
    Public Sub NameListsAnswerTheTypedNamesWithTheirCodes()
        ' Typed fragments match names regardless of case, and each hit returns as a code and a
        ' name inside the d array.
        Assert.Equal("{""d"":[{""code"":""LT2"",""name"":""Dr. Vivek Menon""}]}", PageMethod("GetLabTechnicians", "VIV"))
        Assert.Equal("{""d"":[{""code"":""D2"",""name"":""Dr. Leela Thomas""},{""code"":""D1"",""name"":""Dr. Suresh Kumar""}]}",
                     PageMethod("GetDoctors", "dr."))
        Assert.Equal("{""d"":[]}", PageMethod("GetDoctors", "Nobody Known"))
    End Sub

    Private Shared Function PageMethod(ByVal method As String, ByVal name As String) As String
        Using client As New Net.Http.HttpClient()
            ' The request goes out on a fresh client with no cookies, as a JSON body with one name
            ' property.
            Dim body As New Net.Http.StringContent("{""name"":""" & name & """}", Text.Encoding.UTF8, "application/json")
            Return client.PostAsync(Site.BaseUrl & "/LabResult/ResultEntryHistopathology.aspx/" & method, body).Result.Content.ReadAsStringAsync().Result
        End Using
    End Function

    <Fact>
    Public Sub SecondSaveUpdatesTheSameResult()
        Dim bill As String = Site.NewBill()
        Dim page As Site = Site.Open(bill)
        page.Post("btnTempSave")
        Dim first As String = Saved(bill, "hpc_slno")
        page.Fields("CKEditorControlMicroScopicDescription") = "<p>Second look</p>"
        page.Post("btnTempSave")
        Assert.Contains("Data saved successfully", page.Text)
        Assert.Equal(1L, Site.Sql("SELECT count(*) FROM histopathology WHERE bmc_slno = @p0", bill))
        ' The same serial and a single row show that the second save updated the first result
        ' instead of adding another.
        Assert.Equal(first, Saved(bill, "hpc_slno"))
        Assert.Contains("Second look", Saved(bill, "hpc_microscopic"))
    End Sub

    <Fact>
    Public Sub SaveThatFailsTellsTheUser()
        Dim page As Site = Site.Open(Site.NewBill())
        ' Dropping the setting of order 8 makes the save fail; Finally puts the row back, and
        ' tests run one at a time.
        Site.Sql("DELETE FROM histosetting WHERE hps_order = 8")
        Try
            page.Post("btnTempSave")
            Assert.Contains("ShowError('Warning','There is an error')", page.Text)
        Finally
            Site.Sql("INSERT INTO histosetting VALUES (8, 'Comment', 'Y')")
        End Try
    End Sub

    <Fact>
    Public Sub VerifiedResultIsNotChanged()
        Dim bill As String = Site.NewBill()
        Dim page As Site = Site.Open(bill)
        page.Post("btnTempSave")
        ' Setting tsc_checked to Y marks the saved result verified, which the next save must
        ' refuse.
        Site.Sql("UPDATE testresult SET tsc_checked = 'Y' WHERE bmc_slno = @p0", bill)
        page.Fields("CKEditorControlDiagnosis") = "<p>Changed</p>"
        page.Post("btnTempSave")
        Assert.Contains("Cannot save the result, Biopsy - Small Specimen is already verified", page.Text)
        ' The first save had no diagnosis, so an empty column proves the change was not stored.
        Assert.Equal("", Saved(bill, "hpc_diagnosis"))
    End Sub

    <Fact>
    Public Sub HiddenSectionsAndCheckedOnesCompleteTheResult()
        ' Sections of order 1 to 4 are switched off and the four section boxes are checked.
        Site.Sql("UPDATE histosetting SET hpc_status = 'N' WHERE hps_order <= 4")
        Try
            Dim bill As String = Site.NewBill()
            Dim page As Site = Site.Open(bill)
            For Each box As String In {"chkGrossDesciption", "chkMicroScopicDescription", "chkDiagnosis", "chkComment"}
                page.Fields(box) = "on"
            Next
            page.Post("btnTempSave")
            Assert.Equal("Y", Saved(bill, "tsc_entered"))
            Assert.Equal("Y", Saved(bill, "hpc_specheck"))
            Assert.Equal("on", page.Fields("chkResultCompleted"))
        Finally
            Site.Sql("UPDATE histosetting SET hpc_status = 'Y'")
        End Try
    End Sub
End Class
