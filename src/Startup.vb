''' <summary>
''' Constructor only runs InitializeComponent; the one other handler is empty and unattached.
''' </summary>
Public Class Startup

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
