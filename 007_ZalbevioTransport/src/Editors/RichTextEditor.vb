' Stands in for the maker's rich text editor control (Zalbevio.Remark.Editors), which cannot be
' had here: a user control around one RichTextBox that it exposes.
Namespace Global.Zalbevio.Remark.Editors.RichText

    Public Class RichTextEditor
        Inherits UserControl

        Private ReadOnly oRichTextBox As New RichTextBox

        Public Sub New()
            oRichTextBox.Dock = DockStyle.Fill
            Controls.Add(oRichTextBox)
            Dim hWnd As IntPtr = oRichTextBox.Handle 'Mono drops the formatting of RTF set into a box that has no handle yet, once it gets one
        End Sub

        Public ReadOnly Property RichTextBox() As RichTextBox
            Get
                Return oRichTextBox
            End Get
        End Property

    End Class

End Namespace
