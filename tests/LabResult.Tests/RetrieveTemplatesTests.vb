''' <summary>
''' Posts the retrieve button with two gross template boxes checked, and expects both templates'
''' texts to be appended in list order after the gross description that was already there.
''' </summary>
Public Class RetrieveTemplatesTests
    <Fact>
    Public Sub CheckedTemplatesAreAddedAfterTheGrossDescription()
        Dim page As Site = Site.Open(Site.NewBill())
        page.Fields("CKEditorControlGrossDesciption") = "<p>Already there.</p>"
        page.Fields("chkListGrossTemplates$0") = "G1"
        page.Fields("chkListGrossTemplates$2") = "G3"
        page.Post("btnRetrive")
        Assert.Equal("<p>Already there.</p><p>Received in formalin a single grey-white tissue piece.</p>" &
                     "<p>Received a skin ellipse with a central nodule.</p>", page.Fields("CKEditorControlGrossDesciption"))
    End Sub
End Class
