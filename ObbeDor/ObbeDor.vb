' Holds an install-time key check plus helpers for settings files and disk data. OnBeforeInstall
' reads the customerid, productid and appproductcode parameters from the install context and
' passes the customer id and product code to a SoftwareLock. It compares the lock's SerialKey with
' the supplied key and, when a parameter is missing or the values differ, shows a message and
' throws InstallException. ConfigSettings opens an exe config file through a file map, finds a
' ClientSettingsSection under applicationSettings, and reads or rewrites one setting's XML text.
' DiskDriveInfo queries WMI for disk drives, then physical media, keeping one DiskDriveInfo per
' drive and attaching serial numbers by position.
Imports System.Configuration
Imports System.Configuration.Install
Imports System.Management
Imports ObbeDor.DialogKeyEntry


Public Class ObbeDor


    Public Sub OnBeforeInstall(ByVal ctx As InstallContext)

        ' Starts False, so a missing parameter and a key mismatch both reach the failure branch
        ' below.
        Dim ok As Boolean

        If ctx.Parameters.ContainsKey("customerid") AndAlso _
           ctx.Parameters.ContainsKey("productid") AndAlso _
               ctx.Parameters.ContainsKey("appproductcode") Then

            Dim sCusId As String = ctx.Parameters("customerid")
            ' Only the customer id is trimmed; the product key is compared exactly as passed, so
            ' stray spaces around it make the check fail.
            sCusId = Trim(sCusId)
            Dim sSecret_Key As String = ctx.Parameters("productid")

            Dim lock As SoftwareLock = New SoftwareLock()
            ' SerialKey is read only after both CustomerEmail and ProductId are set.
            lock.CustomerEmail = sCusId
            lock.ProductId = ctx.Parameters("appproductcode").ToString()

            'generate serial number
            Dim serialNo As String = lock.SerialKey

            If serialNo = sSecret_Key Then
                ok = True

            End If

        End If

        If ok = False Then
            MsgBox("Invalid Customer ID or Product Key")
            ' The message box is shown first, then the exception carries the same text to the
            ' caller.
            Throw New InstallException("Invalid Customer ID or Product Key")
        End If


    End Sub

    Public Sub Install(ByVal stateSaver As System.Collections.IDictionary)

    End Sub


End Class

Public Class ConfigSettings
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Writes NewValue, trimmed, into SettingName in the CyreVio.My.MySettings section of the
    ''' config file beside the running assembly, then saves the whole file.
    ''' </summary>
    Public Sub UpdateAppConfigValue(ByVal ConfigFile As String, ByVal SettingName As String, ByVal NewValue As String)
        'exeFile = "CyreVio.exe", "cceditor.exe" or "ccuploader.exe"
        Dim sExeFile As String = System.Reflection.Assembly.GetExecutingAssembly().Location & ".config"

        'sectionGroup = "applicationSettings"

        Dim sectionName As String = "CyreVio.My.MySettings"


        'Open the application configuration and get it's settings group
        Dim map As New ExeConfigurationFileMap()
        map.ExeConfigFilename = sExeFile
        ' ConfigurationUserLevel.None opens the file named in the map itself rather than a
        ' per-user settings file.
        Dim exeConfig As Configuration = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None)
        Dim sectionGroup As ConfigurationSectionGroup = exeConfig.GetSectionGroup("applicationSettings")
        Dim configSection As ConfigurationSection

        'first enumerate all sections
        Console.WriteLine(sectionGroup.SectionGroupName)
        ' Section names are only written to the console; this loop does not change which section
        ' is edited.
        For Each configSection In sectionGroup.Sections
            Console.WriteLine(configSection.SectionInformation.Name)
        Next configSection

        'now find your particular setting through brute force

        Dim clientSettings As ClientSettingsSection = DirectCast(sectionGroup.Sections(sectionName), ClientSettingsSection)

        ' ForceSave makes Save write this section even when the configuration system sees no
        ' change to it.
        clientSettings.SectionInformation.ForceSave = True
        Dim element As SettingElement = clientSettings.Settings.Get(SettingName)

        'set your new value for application setting
        element.Value.ValueXml.InnerText = NewValue.Trim()
        exeConfig.Save()
    End Sub


    ''' <summary>
    ''' Derives both names from App: for App "Tool" it opens Tool.exe.config, looks for section
    ''' ToolProperties.Settings under applicationSettings, and returns that setting's text trimmed.
    ''' </summary>
    Public Function GetAppConfigValue(App As String, SettingName As String) As String
        'exeFile = "CyreVio.exe", "cceditor.exe" or "ccuploader.exe"
        Dim sExeFile As String = App & ".exe.config"

        'sectionGroup = "applicationSettings"

        Dim sectionName As String = App & "Properties.Settings"

        'Open the application configuration and get it's settings group
        Dim map As New ExeConfigurationFileMap()
        map.ExeConfigFilename = sExeFile
        Dim exeConfig As Configuration = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None)
        Dim sectionGroup As ConfigurationSectionGroup = exeConfig.GetSectionGroup("applicationSettings")

        Dim clientSettings As ClientSettingsSection = DirectCast(sectionGroup.Sections(sectionName), ClientSettingsSection)

        clientSettings.SectionInformation.ForceSave = True
        Dim element As SettingElement = clientSettings.Settings.Get(SettingName)

        ' Assigning to the function name sets the value the function returns.
        GetAppConfigValue = element.Value.ValueXml.InnerText.Trim()

    End Function
End Class



Public Class DiskDriveInfo
    Private m_model As String = Nothing
    Private m_type As String = Nothing
    Private m_serialNo As String = Nothing
    ''' <summary>
    ''' Filled by GetWindowText with one entry per Win32_DiskDrive row and never cleared, so a later
    ''' call appends after the earlier call's entries.
    ''' </summary>
    Private hdCollection As ArrayList

    Sub New()
        hdCollection = New ArrayList()
    End Sub
    Public Property Model() As String
        Get
            Return m_model
        End Get
        Set(ByVal value As String)
            m_model = value
        End Set
    End Property
    Public Property Type() As String
        Get
            Return m_type
        End Get
        Set(ByVal value As String)
            m_type = value
        End Set
    End Property
    Public Property SerialNo() As String
        Get
            Return m_serialNo
        End Get

        Set(ByVal value As String)
            m_serialNo = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the drive query before the media query because the media pass only updates entries the
    ''' drive pass added to hdCollection.
    ''' </summary>
    Public Overloads Function GetWindowText(ByVal format As String) As String

        'This Function is used to get the name of the
        'Hard disk(Using Windows Management Instrumentation)

        Dim strTemp As String = Nothing
        Dim searcher As New ManagementObjectSearcher( _
    "SELECT * FROM Win32_DiskDrive")
        Dim info As DiskDriveInfo
        Dim queryCollection As ManagementObjectCollection = searcher.Get()
        Dim m As ManagementObject
        For Each m In queryCollection
            info = New DiskDriveInfo()
            ' Only Model and InterfaceType come from the drive row; SerialNo stays Nothing until
            ' the media pass.
            info.Model = m("Model").ToString()
            info.Type = m("InterfaceType").ToString()
            hdCollection.Add(info)
        Next m
        queryCollection.Dispose()
        searcher.Dispose()

        searcher = New ManagementObjectSearcher( _
       "SELECT * FROM Win32_PhysicalMedia")
        ' Position in the media results picks the drive: with three drives and two media rows,
        ' drives 0 and 1 get serials and drive 2 keeps Nothing.
        Dim indx As Integer = 0
        queryCollection = searcher.Get()
        ' Media are paired with drives by position only; media rows past the last drive are left
        ' out.
        For Each m In queryCollection
            If indx >= hdCollection.Count Then Exit For
            info = CType(hdCollection(indx), DiskDriveInfo)
            ' A missing SerialNumber is stored as the text "None", so a drive left as Nothing was
            ' never matched by any media row.
            If m("SerialNumber") Is Nothing Then
                info.SerialNo = "None"
            Else
                info.SerialNo = m("SerialNumber").ToString()
            End If
            indx += 1

        Next m
        queryCollection.Dispose()
        searcher.Dispose()

        For Each hd As DiskDriveInfo In hdCollection
            If hd.Type = "IDE" Then
            End If
        Next

        Return strTemp
    End Function
End Class
