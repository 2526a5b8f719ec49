' Stand-in for the third-party CKEditor.NET rich-text control, which no package registry serves.
' Only what the page uses: it renders a plain textarea, and the posted text comes back in Text.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace CKEditor.NET
    Public Class CKEditorControl
        Inherits TextBox

        Public Property BasePath As String
        Public Property ExtraPlugins As String
        Public ReadOnly Property config As New CKEditorConfig

        Public Sub New()
            TextMode = TextBoxMode.MultiLine
        End Sub

        ' Written by hand: Mono's TextBox indents its closing tag, which puts a tab into the text.
        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            AddAttributesToRender(writer)
            writer.RenderBeginTag(HtmlTextWriterTag.Textarea)
            writer.Write(vbCrLf & HttpUtility.HtmlEncode(Text) & "</textarea>")
        End Sub
    End Class

    Public Class CKEditorConfig
        Public Property toolbar As Object
    End Class
End Namespace
