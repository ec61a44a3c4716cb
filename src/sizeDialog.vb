''' <summary>
''' Modal size dialog that parses two text boxes into non-negative Short values, readable through x
''' and y. On load both boxes show 10. OK accepts only when both parse and neither is negative, then
''' closes with DialogResult.OK; Cancel closes with DialogResult.Cancel, so callers should read x
''' and y only after OK.
''' </summary>
Public Class sizeDialog
    Private _x As Short
    Private _y As Short
    Public Property x() As Short
        Get
            Return _x
        End Get
        Set(ByVal value As Short)
            _x = value
        End Set
    End Property
    Public Property y() As Short
        Get
            Return _y
        End Get
        Set(ByVal value As Short)
            _y = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Text that is empty, not a number, above 32767 or negative keeps the dialog open.
        Try
            ' CShort rounds fractional text to even, so "2.5" becomes 2 and "3.5" becomes 4.
            _x = CShort(tbX.Text)
            _y = CShort(tbY.Text)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            Return
        End Try
        If _x < 0 OrElse _y < 0 Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub sizeDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tbX.Text = "10"
        tbY.Text = "10"
    End Sub
End Class
