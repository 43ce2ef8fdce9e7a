''' <summary>
''' An information form that closes on its button and passes the text of a clicked rich-text link to
''' Display_HTML_Page.
''' </summary>
Public Class frmEvalInformation

    Private Sub frmEvalInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub RichTextBox1_LinkClicked(sender As Object, e As LinkClickedEventArgs)
        Display_HTML_Page(e.LinkText, True)
    End Sub
End Class
