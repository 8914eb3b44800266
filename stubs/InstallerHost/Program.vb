' Example of the installer host's part (a setup program that runs CyreVio's Installer with the
' customer's key): it asks for the Customer ID and Product Key with ObbeDor's DialogKeyEntry,
' fills an InstallContext with them and the product code, and runs the Installer.
Imports System.Collections
Imports System.Configuration.Install
Imports System.Windows.Forms

Module Program

    ''' <summary>The product code the setup program passes on: CyreVio's assembly GUID.</summary>
    Private Function AppProductCode() As String
        Dim guid As Object = GetType(CyreVio.Installer).Assembly.GetCustomAttributes(GetType(Runtime.InteropServices.GuidAttribute), False)(0)
        Return CType(guid, Runtime.InteropServices.GuidAttribute).Value
    End Function

    Function Main() As Integer
        Dim keyEntry As New ObbeDor.DialogKeyEntry
        If keyEntry.ShowDialog() <> DialogResult.OK Then
            Console.WriteLine("Canceled: nothing installed.")
            Return 2
        End If

        Dim ctx As New InstallContext()
        ctx.Parameters("customerid") = keyEntry.CustomerID
        ctx.Parameters("productid") = keyEntry.ProductKey
        ctx.Parameters("appproductcode") = AppProductCode()

        Dim installer As New CyreVio.Installer()
        installer.Context = ctx
        Try
            installer.Install(New Hashtable())
            Console.WriteLine("Install went ahead.")
            Return 0
        Catch ex As InstallException
            Console.WriteLine("Install refused: " & ex.Message)
            Return 1
        End Try
    End Function

End Module
