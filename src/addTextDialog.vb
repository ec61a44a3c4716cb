''' <summary>
''' Modal dialog that collects a line of text: OK copies the text box into words and closes with
''' DialogResult.OK, while Cancel closes with DialogResult.Cancel and leaves words as it was.
''' </summary>
Public Class addTextDialog

    Private _words As String
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The text is copied only here, so after Cancel the words property keeps its earlier
        ' value, which is Nothing if it was never set.
        _words = TextBox1.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Property words As String
        Get
            Return _words
        End Get
        Set(ByVal value As String)
            _words = value
        End Set
    End Property
End Class
