''' <summary>
''' Saves a histopathology result on a new bill through the entry page, then checks what Print and
''' View previous produce. SavedBill posts the editor's diagnosis, the footer note and, optionally,
''' the hide box with btnTempSave. It returns the same Site, whose session carries into the later
''' posts and into ResultPrintPreview.aspx. Print needs the right to see hidden results and refuses
''' blocked ones. View previous shows only the results the user may see, and only Print adds
''' window.print().
''' </summary>
Public Class PrintResultTests
    ''' <summary>A new bill whose result is saved by ADMIN, hidden or not; the page after the save.</summary>
    Private Shared Function SavedBill(ByVal hidden As Boolean) As Site
        Dim page As Site = Site.Open(Site.NewBill())
        ' These values are posted as the editor's text and the footer note; ChkHideresult 'on'
        ' marks the result hidden.
        page.Fields("CKEditorControlDiagnosis") = "<p>Benign naevus</p>"
        page.Fields("txtFooterNote") = "<p>Reviewed twice.</p>"
        If hidden Then page.Fields("ChkHideresult") = "on"
        page.Post("btnTempSave")
        Return page
    End Function

    <Fact>
    Public Sub PrintOpensThePreviewOfTheHiddenResultForAUserWithTheRight()
        Dim page As Site = SavedBill(hidden:=True)
        ' With the right, Print answers with a script that opens the preview, and the preview
        ' reads what the post left in the session.
        page.Post("btnPrint")
        Assert.Contains("PrintPreview('ResultPrintPreview.aspx?Page=ResultPrint');", page.Text)
        page.Get("/LabResult/ResultPrintPreview.aspx?Page=ResultPrint")
        Assert.Contains("Patient: Mrs. Meera Nair (P1001)", page.Text)
        Assert.Contains("<h2>Biopsy - Small Specimen</h2>", page.Text)
        ' The saved diagnosis comes back wrapped in a span of class clsfontsize.
        Assert.Contains("<div class=""caption"">Diagnosis</div><p><span class='clsfontsize' >Benign naevus</span></p>", page.Text)
        Assert.Contains("<div class=""caption"">Footer Note</div><p>Reviewed twice.</p>", page.Text)
        Assert.Contains("window.print();", page.Text)
    End Sub

    <Fact>
    Public Sub BlockedResultIsLeftOutOfThePrint()
        Dim page As Site = SavedBill(hidden:=False)
        ' tsc_printed 'B' marks the test blocked, which Print refuses even for a user with the
        ' right.
        Site.Sql("UPDATE testresult SET tsc_printed = 'B' WHERE bmc_slno = @p0", page.Fields("HidBmcSlno"))
        page.Post("btnPrint")
        Assert.Contains("ShowError('Warning','Sorry you have no permission to view hidden or blocked results ');", page.Text)
    End Sub

    <Fact>
    Public Sub ViewPreviousShowsTheBillsResultsAndHidesHiddenOnesWithoutTheRight()
        Dim page As Site = SavedBill(hidden:=True)
        Dim bill As String = page.Fields("HidBmcSlno")
        page.Post("btnViewpreResult")
        Assert.Contains("PrintPreview('ResultPrintPreview.aspx?Page=ResultPreview&PrintStat=N&Mode=P');", page.Text)
        page.Get("/LabResult/ResultPrintPreview.aspx?Page=ResultPreview&PrintStat=N&Mode=P")
        Assert.Contains("Benign naevus", page.Text)
        Assert.DoesNotContain("window.print();", page.Text)

        ' CLERK may not see hidden results, so the only result is left out, and the message
        ' matches that of a bill with nothing saved.
        Dim clerk As Site = Site.Open(bill, "CLERK")
        clerk.Post("btnViewpreResult")
        Assert.Contains("ShowError('Warning','No result found ');", clerk.Text)
        Dim unsaved As Site = Site.Open(Site.NewBill())
        unsaved.Post("btnViewpreResult")
        Assert.Contains("ShowError('Warning','No result found ');", unsaved.Text)
    End Sub
End Class
