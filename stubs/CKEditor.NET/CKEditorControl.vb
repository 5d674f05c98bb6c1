' Stand-in for the CKEditor.NET editor control, which NuGet does not serve: only the members that the pages use.
' It renders a textarea that posts its text back to Text, and hands the editing on to CKEditor 4 served at BasePath.
Namespace CKEditor.NET
    Public Class CKEditorControl
        Inherits WebControl
        Implements IPostBackDataHandler

        Public Property BasePath As String = "~/ckeditor"

        Public Property Text As String
            Get
                Return If(CStr(ViewState("Text")), "")
            End Get
            Set(value As String)
                ViewState("Text") = value
            End Set
        End Property

        Protected Overrides ReadOnly Property TagKey As HtmlTextWriterTag
            Get
                Return HtmlTextWriterTag.Textarea
            End Get
        End Property

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            writer.Write(HttpUtility.HtmlEncode(Text))
        End Sub

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            Dim editorPath As String = ResolveUrl(BasePath).TrimEnd("/"c)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(CKEditorControl), "ckeditor", editorPath & "/ckeditor.js")
            ' After an async postback the textarea is new: the old editor goes and a new one takes its place.
            ' The editor writes each change back into its textarea, which the postback sends.
            ScriptManager.RegisterStartupScript(Me, GetType(CKEditorControl), ClientID,
                "if (CKEDITOR.instances['" & ClientID & "']) CKEDITOR.instances['" & ClientID & "'].destroy(true);" &
                "CKEDITOR.replace('" & ClientID & "', { height: '" & Height.ToString() & "', versionCheck: false," &
                " on: { change: function (evt) { evt.editor.updateElement(); } } });", True)
        End Sub

        Public Function LoadPostData(postDataKey As String, postCollection As Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Text = postCollection(postDataKey)
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class
End Namespace
