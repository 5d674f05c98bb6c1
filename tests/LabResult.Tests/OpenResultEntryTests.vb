Imports System.Globalization

''' <summary>
''' Opens the histopathology result entry page through Site against the sample data, which holds
''' bill 1001 and its saved result. The tests check the header, the settings-driven parts, the
''' rights and the close button.
''' </summary>
Public Class OpenResultEntryTests
    <Fact>
    Public Sub SampleBillShowsItsHeaderCaptionsTemplatesAndSavedResult()
        Dim page As Site = Site.Open("1001")
        Assert.Equal("B-1001", page.Inner("DivBillNo"))
        ' The sample bill is dated two days before today, so the expected text is computed the
        ' same way, formatted dd/MM/yyyy in the invariant culture.
        Assert.Equal(Date.Today.AddDays(-2).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), page.Inner("DivBillDate"))
        Assert.Equal("Mrs. Meera Nair", page.Inner("DivPtName"))
        ' Sex comes first, then age in years and months. A patient with only a year of age shows
        ' just '30 Y', as the next test expects.
        Assert.Equal("Female/45 Y 2 M", page.Inner("DivPtAge"))
        Assert.Equal("OP", page.Inner("DivpatType"))
        Assert.Equal("5001", page.Inner("DivSample"))
        Assert.Equal("W-17", page.Inner("DivworkListNo"))
        Assert.Equal("Dr. Suresh Kumar", page.Inner("DivDoctor"))
        Assert.Equal("Gross Description", page.Inner("lblGrossDescription"))
        Assert.Contains("Received a skin ellipse with a central nodule.", page.Text)
        Assert.Equal("Dr. Vivek Menon", page.Fields("txtDoneBy"))
        Assert.Equal("<p>Dermatofibroma</p>", page.Fields("CKEditorControlDiagnosis"))
        ' 'on' is what a checked checkbox posts, so the diagnosis box shows ticked.
        Assert.Equal("on", page.Fields("chkDiagnosis"))
        ' The verifier's name comes from the doctor joined on hpc_fcheckdocode.
        Assert.Equal("DR. LEELA THOMAS", page.Fields("txtVerifiedBy"))
        Assert.Equal("Correlate with clinical findings.", page.Fields("txtFooterNote"))
    End Sub

    <Fact>
    Public Sub PatientWithoutSexOnBillWithoutIpOpStillLoads()
        Dim bill As String = Site.NewBill()
        Site.Sql("INSERT INTO patient (pt_no, ptc_name, ptn_yearage) VALUES (@p0, 'Ravi Das', 30)", bill)
        ' The new patient has no sex and the bill has no IP/OP value. The page must still load and
        ' show the sex as Other.
        Site.Sql("UPDATE bill SET pt_no = @p0, bmc_ipop = NULL WHERE bmc_slno = @p0", bill)
        Dim page As Site = Site.Open(bill)
        Assert.Equal("Other/30 Y", page.Inner("DivPtAge"))
        Assert.DoesNotContain("Failed to load labresult", page.Text)
    End Sub

    <Fact>
    Public Sub WithoutSessionTheSignInComesFirst()
        ' A fresh Site has no session, so the entry page redirects to SignIn.ashx and renders none
        ' of its fields.
        Dim page As New Site
        page.Get("/LabResult/ResultEntryHistopathology.aspx?BmcSlno=1001&bmcCnt=1&PdCode=HP01")
        Assert.Contains("/SignIn.ashx?ReturnUrl=", page.Url)
        Assert.Null(page.Inner("DivBillNo"))
    End Sub

    <Fact>
    Public Sub SettingsHideSectionsWorklistAndSample()
        ' hps_order 5 is the section the page shows as the gross description; the other sections
        ' stay shown.
        Site.Sql("UPDATE histosetting SET hpc_status = 'N' WHERE hps_order = 5")
        Site.Sql("UPDATE labparameter SET worklistrequired = 'N', screquired = 'N'")
        ' The settings are shared by all tests, so Finally restores them to 'Y' even when an
        ' assertion fails.
        Try
            Dim page As Site = Site.Open("1001")
            Assert.Contains("display:none", page.Tag("tdGrossDescription"))
            Assert.DoesNotContain("display:none", page.Tag("tdMicroDescription"))
            Assert.Null(page.Inner("DivworkListNo"))
            Assert.Null(page.Inner("DivSample"))
        Finally
            Site.Sql("UPDATE histosetting SET hpc_status = 'Y'")
            Site.Sql("UPDATE labparameter SET worklistrequired = 'Y', screquired = 'Y'")
        End Try
    End Sub

    <Fact>
    Public Sub RightsEnableThePathologistProvisionalBoxAndPrintOfHiddenResults()
        ' Patient type 'VI' is shown as VIP. The default user has the rights, so its default
        ' technician fills Done by and the controls are enabled, while CLERK gets them disabled.
        Dim bill As String = Site.NewBill(ptType:="VI")
        Dim admin As Site = Site.Open(bill)
        Assert.Equal("VIP", admin.Inner("DivPtype"))
        Assert.Equal("Dr. Anita Rao", admin.Fields("txtDoneBy"))
        Assert.DoesNotContain("disabled", admin.Tag("txtDoneBy"))
        Assert.DoesNotContain("disabled", admin.Tag("chkproresult"))
        Assert.DoesNotContain("disabled", admin.Tag("btnPrint"))
        Dim clerk As Site = Site.Open(bill, "CLERK")
        Assert.Contains("disabled", clerk.Tag("txtDoneBy"))
        Assert.Contains("disabled", clerk.Tag("chkproresult"))
        Assert.Contains("disabled", clerk.Tag("btnPrint"))
    End Sub

    <Fact>
    Public Sub CloseButtonClosesTheWindow()
        Dim page As Site = Site.Open("1001")
        ' The close button's handler lives in the shared LabResult.js, which the page includes by
        ' relative path.
        Assert.Contains("<script src=""../Scripts/LabResult.js""></script>", page.Text)
        page.Get("/Scripts/LabResult.js")
        Assert.Contains("$(document).on('click', '#btnclose', function () { window.close(); });", page.Text)
    End Sub
End Class
