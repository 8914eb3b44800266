''' <summary>
''' Modal dialog that collects a customer ID and a product key. OK and Cancel each set DialogResult
''' before closing, so the caller can check the result and then read both values through the
''' properties, which read and write the two text boxes directly with no trimming or checks.
''' </summary>
Public Class DialogKeyEntry

    Private _X As Integer
    Private _Y As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Property CustomerID() As String
        Get
            Return Me.tbCustomerID.Text
        End Get
        Set(ByVal value As String)
            Me.tbCustomerID.Text = value
        End Set
    End Property

    Public Property ProductKey() As String
        Get
            Return Me.tbProductKey.Text
        End Get
        Set(ByVal value As String)
            Me.tbProductKey.Text = value
        End Set
    End Property

End Class
