Imports System.Reflection
Imports System.Runtime.InteropServices
Imports ObbeDor

Public Class DialogRegister

    ''' <summary>
    ''' Days left in the evaluation. It is set only through SetLimitedMessage and is shown only when
    ''' bLimitedMessage is false.
    ''' </summary>
    Private mEvalDaysLeft As Integer
    ''' <summary>
    ''' When true, btnLater_Click reports that the evaluation has expired instead of giving a day
    ''' count.
    ''' </summary>
    Private bLimitedMessage As Boolean = False

    Public Sub SetLimitedMessage(ByVal bOn As Boolean, ByVal daysLeft As Integer)
        bLimitedMessage = bOn
        mEvalDaysLeft = daysLeft
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        ' Verify shows its own success or failure message, so the dialog closes either way and the
        ' user must reopen it to try again.
        Verify()
        Me.Close()
    End Sub

    Private Sub btnLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLater.Click
        Dim dlg As New DialogLongMessage
        Dim t As String

        t = "This poduct is not registered. Functionality is limited as follows:" & vbCrLf & vbCrLf & _
         "Not Registered:  " & Main.EXPIRE_DAYS & " day evaluation, Player limit = 1" & vbCrLf & vbCrLf & _
         "Registered:  Unlimited use, Player limit = 50"

        If bLimitedMessage = True Then
            t &= vbCrLf & vbCrLf & Main.EXPIRE_DAYS & " day evaluation period has expired! Functionality further limited. Please register."
        Else
            ' Only exactly 1 gets the singular "day"; for example, 0 or 5 give "days".
            If mEvalDaysLeft = 1 Then
                t &= vbCrLf & vbCrLf & "You have " & mEvalDaysLeft & " day left of the " & Main.EXPIRE_DAYS & " day evaluation period"
            Else
                t &= vbCrLf & vbCrLf & "You have " & mEvalDaysLeft & " days left of the " & Main.EXPIRE_DAYS & " day evaluation period"
            End If
        End If

        dlg.SetTitleAndMessage("Not Registered", t)
        dlg.ShowDialog()
        Me.Close()
    End Sub

    Private Sub Verify()

        Dim bInvalidCode As Boolean = False
        Dim bFullVersion As Boolean

        bFullVersion = False

        ' If either box is empty, no key is checked and the invalid-code message is shown. The
        ' email is trimmed but the key is compared as typed, so spaces around the key make it
        ' fail.
        If tbCustomerID.Text.Length <> 0 AndAlso tbProductKey.Text.Length <> 0 Then

            Dim mCustomerEmail As String = tbCustomerID.Text
            mCustomerEmail = Trim(mCustomerEmail)
            Dim mProductKey As String = tbProductKey.Text

            'override first:
            If (mProductKey = "@thesecretkey") AndAlso _
                (mCustomerEmail.Contains("dorsatia.example")) Then
                ' A match on this fixed key and email text sets both flags, which selects the
                ' first option code below.
                bFullVersion = True
                bInvalidCode = True
            Else

                Dim myLock As New SoftwareLock

                myLock.CustomerEmail = mCustomerEmail
                ' The expected key comes from the email and the assembly's Guid attribute, so an
                ' assembly with a different Guid expects different keys.
                myLock.ProductId = GetTheGuid()

                myLock.HashAlgorithm = SoftwareLock.HashAlgorithms.SHA1
                ' COMPUTE SERIAL KEY
                Dim s As String = myLock.SerialKey
                ' The serial key computed from email, Guid and SHA1 must equal the entered key
                ' exactly.
                If s = mProductKey Then
                    bInvalidCode = True
                End If
            End If
        End If

        ' bInvalidCode is true once a key has matched, so this branch is the failure path.
        If Not bInvalidCode Then
            CodeProject.Dialog.MsgBox.Show(Me, "Invalid Customer ID or Product Key", "", MessageBoxButtons.OK)
        Else
            ' Which option code is stored depends on which match succeeded. Save persists it in
            ' the user settings.
            If bFullVersion = True Then
                My.Settings.OptionCode = "65CE1"
            Else
                My.Settings.OptionCode = "43AS2"
            End If
            My.Settings.Save()
            CodeProject.Dialog.MsgBox.Show(Me, "Product is now registered", "", MessageBoxButtons.OK)
        End If

    End Sub

    Private Function GetTheGuid()
        Dim thisAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim attributes() As Object = thisAssembly.GetCustomAttributes(GetType(GuidAttribute), False)
        ' With no Guid attribute, a fixed text is returned as the product id, and serial keys are
        ' then computed from that text.
        If attributes.Length = 0 Then
            Return "no guid attribute"
        End If
        Return DirectCast(attributes(0), GuidAttribute).Value
    End Function


End Class
