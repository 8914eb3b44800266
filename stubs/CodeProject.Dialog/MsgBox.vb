' Stand-in for the outside CodeProject.Dialog message box library: it shows a plain Windows Forms
' message box and returns the button the user chose.
Namespace Dialog

    Public Class MsgBox

        ''' <summary>
        ''' An owner that is not a window (a data object, say) shows the box without one.
        ''' </summary>
        Public Shared Function Show(ByVal owner As Object, ByVal text As String, ByVal caption As String,
                                    Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK,
                                    Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult
            Dim window As IWin32Window = TryCast(owner, IWin32Window)
            If window Is Nothing Then
                Return MessageBox.Show(text, caption, buttons, icon)
            End If
            Return MessageBox.Show(window, text, caption, buttons, icon)
        End Function

    End Class

End Namespace
