Imports System.ComponentModel
Imports System.Configuration.Install
Imports ObbeDor
''' <summary>
''' RunInstaller(True) lets installer tools find and run this class during setup.
''' </summary>
<System.ComponentModel.RunInstaller(True)> Public Class Installer
    Inherits System.Configuration.Install.Installer

#Region " Component Designer Generated Code "

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base class still disposes even if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

    Private internal_use As Boolean

    Private CI As ObbeDor.ObbeDor

    ''' <summary>
    ''' The key check runs before anything is installed; its InstallException stops the install.
    ''' </summary>
    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        CI = New ObbeDor.ObbeDor()
        CI.OnBeforeInstall(Context)
        MyBase.Install(stateSaver)
    End Sub
End Class
