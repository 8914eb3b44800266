' Holds one device configuration as an ordered list of category/name/value strings, and exposes
' each setting as a String property. Each property carries component-model attributes and an
' optional nested StringConverter, which a PropertyGrid-style editor reads for categories,
' descriptions and drop-down lists. The setting properties read and write through GetVal and
' SetVal, which look items up by display name in the shared cfgList. The list order fixes both the
' text layout of ExportString and ImportString and the positional column layout of GetColumnNames,
' ExportRow and ImportRow. Title is kept outside the list and travels only as the first column of
' a row.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Class HD300ZXConfig

    ''' <summary>
    ''' One setting. The category picks the section ExportString writes it under, the name is the
    ''' key matched by GetVal, SetVal and ImportString, and the value is always stored as text
    ''' whatever it represents.
    ''' </summary>
    Private Class ConfigItem
        Sub New(ByVal cat As String, ByVal name As String, ByVal value As String)
            Me.mvarCategory = cat
            Me.mvarName = name
            Me.mvarValue = value
        End Sub
        Dim mvarCategory As String
        Dim mvarName As String
        Dim mvarValue As String
        Dim mvarReadOnly As Boolean

        Property Category() As String
            Get
                Category = Me.mvarCategory
            End Get
            Set(ByVal Value As String)
                Me.mvarCategory = Value
            End Set
        End Property
        Property Name() As String
            Get
                Name = Me.mvarName
            End Get
            Set(ByVal Value As String)
                Me.mvarName = Value
            End Set
        End Property
        Property Value() As String
            Get
                Value = Me.mvarValue
            End Get
            Set(ByVal Value As String)
                Me.mvarValue = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Title lives outside cfgList, so it never appears in ExportString output; it is read and
    ''' written only as element 0 of the row arrays.
    ''' </summary>
    Private mTitle As String = ""

    ''' <summary>
    ''' Browsable(False) keeps this out of the property grid, so Title is set only from code or by
    ''' ImportRow.
    ''' </summary>
    <Browsable(False)> Property Title() As String
        Get
            Title = mTitle
        End Get
        Set(ByVal val As String)
            mTitle = val
        End Set
    End Property

    ''' <summary>
    ''' The constructor fills this list and no shown member adds or removes items afterwards, so it
    ''' keeps 40 entries in constructor order. That order is part of the row format: GetColumnNames,
    ''' ExportRow and ImportRow all map array index k+1 to cfgList(k).
    ''' </summary>
    Private cfgList As New List(Of ConfigItem)

    ''' <summary>
    ''' Seeds every setting with its starting value. Reordering, adding or renaming entries changes
    ''' the column layout of exported rows and the keys ImportString accepts, and each property
    ''' wrapper relies on its name string matching an entry here exactly. The final Version entry
    ''' has an empty category, so no category loop in ExportString picks it up; it is written
    ''' separately at the end.
    ''' </summary>
    Public Sub New()
        'Network Setting
        cfgList.Add(New ConfigItem("NETWORK SETTING", "Network Type", "Wired"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "Automatic IP", "On"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "IP Address", "0.0.0.0"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "IP Mask", "0.0.0.0"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "IP Gateway", "0.0.0.0"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "IP Primary DNS", "0.0.0.0"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "IP Secondary DNS", "0.0.0.0"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "Wireless SSID", ""))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "Wireless KEY", ""))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "PC1 Address", "0.0.0.0"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "PC1 Dir", ""))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "PC2 Address", "0.0.0.0"))
        cfgList.Add(New ConfigItem("NETWORK SETTING", "PC2 Dir", ""))
        'Misc1
        cfgList.Add(New ConfigItem("MISC1", "Time Zone", "UTC-5"))
        cfgList.Add(New ConfigItem("MISC1", "NTP Server", "Off"))
        cfgList.Add(New ConfigItem("MISC1", "Play List", "Off"))
        cfgList.Add(New ConfigItem("MISC1", "Play List Path", "HDD"))
        cfgList.Add(New ConfigItem("MISC1", "Download List", "Off"))
        cfgList.Add(New ConfigItem("MISC1", "Download Path", ""))
        cfgList.Add(New ConfigItem("MISC1", "Download Time", "Every 5 Minutes"))
        'Misc 2
        cfgList.Add(New ConfigItem("MISC2", "Play Mode", "Standard"))
        cfgList.Add(New ConfigItem("MISC2", "Remote Command Path", "HDD"))
        cfgList.Add(New ConfigItem("MISC2", "Auto On/Off", "Off"))
        cfgList.Add(New ConfigItem("MISC2", "Power Off Time", "00:00"))
        cfgList.Add(New ConfigItem("MISC2", "Power On Time", "00:00"))
        'Audio & Video
        cfgList.Add(New ConfigItem("AUDIO & VIDEO", "SPDIF Out", "Analog/DPCM"))
        cfgList.Add(New ConfigItem("AUDIO & VIDEO", "Speakers Out", "2 Channels"))
        cfgList.Add(New ConfigItem("AUDIO & VIDEO", "TV Standard", "NTSC"))
        cfgList.Add(New ConfigItem("AUDIO & VIDEO", "TV Type", "4:3 Letter Box"))
        cfgList.Add(New ConfigItem("AUDIO & VIDEO", "Video Connector", "VGA"))
        cfgList.Add(New ConfigItem("AUDIO & VIDEO", "YPbPr Standard", "576p 50Hz"))
        cfgList.Add(New ConfigItem("AUDIO & VIDEO", "VGA Standard", "640x480 60Hz"))
        'Misc3
        cfgList.Add(New ConfigItem("MISC3", "OSD", "Off"))
        cfgList.Add(New ConfigItem("MISC3", "Scrolling Text", "Off"))
        cfgList.Add(New ConfigItem("MISC3", "Scrolling Text Speed", "8"))
        cfgList.Add(New ConfigItem("MISC3", "Scrolling Text Color", "White on Orange"))
        cfgList.Add(New ConfigItem("MISC3", "Volume", "32"))
        cfgList.Add(New ConfigItem("MISC3", "Password of Setup Menu", "Off"))
        cfgList.Add(New ConfigItem("MISC3", "JPEG Display", "Quick"))
        'VERSION
        cfgList.Add(New ConfigItem("", "Version", "2007102"))
    End Sub

    ''' <summary>
    ''' Linear search for the first item whose Name equals the key; the value is replaced in place
    ''' and True is returned. An unknown name changes nothing and returns False, and no item is ever
    ''' added, which keeps the list size fixed. The property setters and ImportString ignore this
    ''' result.
    ''' </summary>
    Private Function SetVal(ByVal name As String, ByVal Value As String) As Boolean
        For Each c As ConfigItem In Me.cfgList
            If c.Name = name Then
                c.Value = Value
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the value of the first item with a matching name, or an empty string when none
    ''' matches, so a key with no entry reads as blank rather than failing.
    ''' </summary>
    Private Function GetVal(ByVal name As String) As String
        For Each c As ConfigItem In Me.cfgList
            If c.Name = name Then
                Return c.Value
            End If
        Next
        Return ""
    End Function

#Region "Network Settings"

    ''' <summary>
    ''' Supplies the drop-down choices for Network_Type. GetStandardValuesExclusive is not
    ''' overridden, so the base TypeConverter reports the list as non-exclusive and the grid also
    ''' accepts typed text outside it.
    ''' </summary>
    Private Class NetworkTypeConverter
        Inherits StringConverter

        ''' <summary>
        ''' Returning True tells the grid that this property has a list of standard values to offer.
        ''' </summary>
        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        ''' <summary>
        ''' Builds a new two-element array on each call; the chosen string is exactly what gets
        ''' stored and exported.
        ''' </summary>
        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(1) As String
            items(0) = "Wired"
            items(1) = "Wireless"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    ''' <summary>
    ''' Most of these attributes only shape how the grid shows the property. DefaultValue also
    ''' decides when the value is drawn in bold as changed and what a reset restores. The value
    ''' itself lives in cfgList under the key Network Type.
    ''' </summary>
    <Bindable(False), DesignOnly(False), DefaultValue("Wired"), Description("Type of network"), [ReadOnly](False), Browsable(True), DisplayName("Network Type"), Category("NETWORK SETTING"), TypeConverter(GetType(NetworkTypeConverter))> Property Network_Type() As String
        Get
            Return GetVal("Network Type")
        End Get
        Set(ByVal val As String)
            ' The setter stores whatever string arrives; nothing here checks it against the
            ' converter's list.
            SetVal("Network Type", val)
        End Set
    End Property

    ''' <summary>
    ''' Shared On/Off choice list, reused by Automatic_IP, Auto_On_Off, OSD, Scrolling_Text and
    ''' Password_of_Setup_Menu. Like the network type list it is non-exclusive, so free text is
    ''' still accepted.
    ''' </summary>
    Private Class OnOffConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(1) As String
            items(0) = "On"
            items(1) = "Off"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    ''' <summary>
    ''' Stored as the text On or Off rather than as a Boolean, so ExportString writes exactly the
    ''' word that was picked.
    ''' </summary>
    <Description("On to use DHCP,else Off for static IP"), DisplayName("Automatic IP"), Category("NETWORK SETTING"), DefaultValue("On"), TypeConverter(GetType(OnOffConverter))> Property Automatic_IP() As String
        Get
            Return GetVal("Automatic IP")
        End Get
        Set(ByVal val As String)
            SetVal("Automatic IP", val)
        End Set
    End Property

    ''' <summary>
    ''' Plain text property with no converter: the grid shows a text box, and the string is kept
    ''' without any address parsing or validation.
    ''' </summary>
    <DefaultValue("0.0.0.0"), Description("Static IP Address, used if Automatic IP = Off"), DisplayName("IP Address"), Category("NETWORK SETTING")> Property IP_Address() As String
        Get
            Return GetVal("IP Address")
        End Get
        Set(ByVal val As String)
            SetVal("IP Address", val)
        End Set
    End Property

    <DefaultValue("0.0.0.0"), Description("IP Mask, used if Automatic IP = Off"), DisplayName("IP Mask"), Category("NETWORK SETTING")> Property IP_Mask() As String
        Get
            Return GetVal("IP Mask")
        End Get
        Set(ByVal val As String)
            SetVal("IP Mask", val)
        End Set
    End Property

    <DefaultValue("0.0.0.0"), Description("IP Gateway, used if Automatic IP = Off"), DisplayName("IP Gateway"), Category("NETWORK SETTING")> Property IP_Gateway() As String
        Get
            Return GetVal("IP Gateway")
        End Get
        Set(ByVal val As String)
            SetVal("IP Gateway", val)
        End Set
    End Property

    <DefaultValue("0.0.0.0"), Description("IP Primary DNS, used if Automatic IP = Off"), DisplayName("IP Primary DNS"), Category("NETWORK SETTING")> Property IP_Primary_DNS() As String
        Get
            Return GetVal("IP Primary DNS")
        End Get
        Set(ByVal val As String)
            SetVal("IP Primary DNS", val)
        End Set
    End Property

    <DefaultValue("0.0.0.0"), Description("IP Secondary DNS, used if Automatic IP = Off"), DisplayName("IP Secondary DNS"), Category("NETWORK SETTING")> Property IP_Secondary_DNS() As String
        Get
            Return GetVal("IP Secondary DNS")
        End Get
        Set(ByVal val As String)
            SetVal("IP Secondary DNS", val)
        End Set
    End Property

    ''' <summary>
    ''' Stored and exported exactly as entered. ExportString writes it on its own line, so a value
    ''' holding a line feed would split that line when ImportString reads it back.
    ''' </summary>
    <DefaultValue(""), Description("SSID, used if Newtork Type = Wireless"), DisplayName("Wireless SSID"), Category("NETWORK SETTING")> Property Wireless_SSID() As String
        Get
            Return GetVal("Wireless SSID")
        End Get
        Set(ByVal val As String)
            SetVal("Wireless SSID", val)
        End Set
    End Property

    ''' <summary>
    ''' Kept as plain text in cfgList and written verbatim by ExportString and ExportRow.
    ''' </summary>
    <DefaultValue(""), Description("Wireless KEY, used if Newtork Type = Wireless"), DisplayName("Wireless KEY"), Category("NETWORK SETTING")> Property Wireless_KEY() As String
        Get
            Return GetVal("Wireless KEY")
        End Get
        Set(ByVal val As String)
            SetVal("Wireless KEY", val)
        End Set
    End Property

    <DefaultValue("0.0.0.0"), Description("IP Address of PC1"), DisplayName("PC1 Address"), Category("NETWORK SETTING")> Property PC1_Address() As String
        Get
            Return GetVal("PC1 Address")
        End Get
        Set(ByVal val As String)
            SetVal("PC1 Address", val)
        End Set
    End Property

    ''' <summary>
    ''' Empty by default. An empty value is exported as a line ending in = and imported back as an
    ''' empty string, because group 2 of the pattern may match nothing.
    ''' </summary>
    <DefaultValue(""), Description("PC1 Directory"), DisplayName("PC1 Dir"), Category("NETWORK SETTING")> Property PC1_Dir() As String
        Get
            Return GetVal("PC1 Dir")
        End Get
        Set(ByVal val As String)
            SetVal("PC1 Dir", val)
        End Set
    End Property

    <DefaultValue("0.0.0.0"), Description("IP Address of PC2"), DisplayName("PC2 Address"), Category("NETWORK SETTING")> Property PC2_Address() As String
        Get
            Return GetVal("PC2 Address")
        End Get
        Set(ByVal val As String)
            SetVal("PC2 Address", val)
        End Set
    End Property

    <DefaultValue(""), Description("PC2 Directory"), DisplayName("PC2 Dir"), Category("NETWORK SETTING")> Property PC2_Dir() As String
        Get
            Return GetVal("PC2 Dir")
        End Get
        Set(ByVal val As String)
            SetVal("PC2 Dir", val)
        End Set
    End Property

#End Region

#Region "Misc 1"

    ''' <summary>
    ''' Offers 25 fixed labels: UTC plus whole-hour offsets from -12 to +12. The list is
    ''' non-exclusive, so another label can be typed.
    ''' </summary>
    Private Class TimeZoneConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            ' An upper bound of 24 gives 25 slots, indexes 0 to 24, matching the assignments
            ' below.
            Dim items(24) As String
            items(0) = "UTC"
            items(1) = "UTC-1"
            items(2) = "UTC-2"
            items(3) = "UTC-3"
            items(4) = "UTC-4"
            items(5) = "UTC-5"
            items(6) = "UTC-6"
            items(7) = "UTC-7"
            items(8) = "UTC-8"
            items(9) = "UTC-9"
            items(10) = "UTC-10"
            items(11) = "UTC-11"
            items(12) = "UTC-12"
            items(13) = "UTC+1"
            items(14) = "UTC+2"
            items(15) = "UTC+3"
            items(16) = "UTC+4"
            items(17) = "UTC+5"
            items(18) = "UTC+6"
            items(19) = "UTC+7"
            items(20) = "UTC+8"
            items(21) = "UTC+9"
            items(22) = "UTC+10"
            items(23) = "UTC+11"
            items(24) = "UTC+12"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    <DefaultValue("UTC"), Description("Time Zone"), DisplayName("Time Zone"), Category("MISC1"), TypeConverter(GetType(TimeZoneConverter))> Property Time_Zone() As String
        Get
            Return GetVal("Time Zone")
        End Get
        Set(ByVal val As String)
            SetVal("Time Zone", val)
        End Set
    End Property

    ''' <summary>
    ''' Lists Off plus four public NTP host names. GetStandardValuesExclusive returns False, so any
    ''' other server name can be typed.
    ''' </summary>
    Private Class NTPServerConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(4) As String
            items(0) = "Off"
            items(1) = "clock.isc.org"
            items(2) = "ntp.ewha.net"
            items(3) = "stdtime.gov.hk"
            items(4) = "time.windows.com"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

        ''' <summary>
        ''' False keeps the drop-down editable, unlike the play list converters below, which return
        ''' True.
        ''' </summary>
        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return False
        End Function 'GetStandardValuesExclusive
    End Class

    ''' <summary>
    ''' The value is either the word Off or a host name, held in one string; the code here does not
    ''' tell the two apart.
    ''' </summary>
    <DefaultValue("Off"), Description("Time Server"), DisplayName("NTP Server"), Category("MISC1"), TypeConverter(GetType(NTPServerConverter))> Property NTP_Server() As String
        Get
            Return GetVal("NTP Server")
        End Get
        Set(ByVal val As String)
            SetVal("NTP Server", val)
        End Set
    End Property

    ''' <summary>
    ''' Exclusive list. Because GetStandardValuesExclusive returns True, the grid limits editing to
    ''' these five entries, but the setter still takes any string, for example one arriving through
    ''' ImportString or ImportRow.
    ''' </summary>
    Private Class PlayListConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(4) As String
            items(0) = "Off"
            items(1) = "Single"
            items(2) = "Date"
            items(3) = "Time"
            items(4) = "Date/Time"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

        ''' <summary>
        ''' True restricts grid input to the listed values.
        ''' </summary>
        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesExclusive
    End Class

    <DefaultValue("Off"), Description("Play List"), DisplayName("Play List"), Category("MISC1"), TypeConverter(GetType(PlayListConverter))> Property Play_List() As String
        Get
            Return GetVal("Play List")
        End Get
        Set(ByVal val As String)
            SetVal("Play List", val)
        End Set
    End Property

    ''' <summary>
    ''' Exclusive list; RemoteCommandPathConverter offers the same first three entries without the
    ''' two USB choices.
    ''' </summary>
    Private Class PlayListPathConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(4) As String
            items(0) = "HDD"
            items(1) = "PC1"
            items(2) = "PC2"
            items(3) = "USB1"
            items(4) = "USB2"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesExclusive
    End Class

    <DefaultValue("HDD"), Description("Play List Path"), DisplayName("Play List Path"), Category("MISC1"), TypeConverter(GetType(PlayListPathConverter))> Property Play_List_Path() As String
        Get
            Return GetVal("Play List Path")
        End Get
        Set(ByVal val As String)
            SetVal("Play List Path", val)
        End Set
    End Property

    Private Class DownloadListConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(4) As String
            items(0) = "Off"
            items(1) = "Background"
            items(2) = "Foreground"
            items(3) = "Background/Skip"
            items(4) = "Foreground/Skip"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesExclusive
    End Class

    ''' <summary>
    ''' Download_List, Download_Path and Download_Time are independent strings; none is checked
    ''' against another when set.
    ''' </summary>
    <DefaultValue("Off"), Description("Download List"), DisplayName("Download List"), Category("MISC1"), TypeConverter(GetType(DownloadListConverter))> Property Download_List() As String
        Get
            Return GetVal("Download List")
        End Get
        Set(ByVal val As String)
            SetVal("Download List", val)
        End Set
    End Property

    ''' <summary>
    ''' No converter, so any path text is accepted; the default is empty.
    ''' </summary>
    <DefaultValue(""), Description("Download Path"), DisplayName("Download Path"), Category("MISC1")> Property Download_Path() As String
        Get
            Return GetVal("Download Path")
        End Get
        Set(ByVal val As String)
            SetVal("Download Path", val)
        End Set
    End Property

    ''' <summary>
    ''' Non-exclusive, so a stored value that is not one of these four strings is still shown and
    ''' can be edited as text.
    ''' </summary>
    Private Class DownloadTimeConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(3) As String
            items(0) = "Every 5 minutes"
            items(1) = "Every 15 minutes"
            items(2) = "Every 30 minutes"
            items(3) = "Every 60 minutes"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return False
        End Function 'GetStandardValuesExclusive
    End Class

    <DefaultValue("Every 5 Minutes"), Description("Download Time"), DisplayName("Download Time"), Category("MISC1"), TypeConverter(GetType(DownloadTimeConverter))> Property Download_Time() As String
        Get
            Return GetVal("Download Time")
        End Get
        Set(ByVal val As String)
            SetVal("Download Time", val)
        End Set
    End Property

#End Region

#Region "Misc 2"

    Private Class PlayModeConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(3) As String
            items(0) = "Standard"
            items(1) = "Repeat"
            items(2) = "Manual"
            items(3) = "Standby"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesExclusive
    End Class

    ''' <summary>
    ''' Exclusive converter, so in the grid only the four listed modes can be chosen.
    ''' </summary>
    <DefaultValue("Standard"), Description("Play Mode"), DisplayName("Play Mode"), Category("MISC2"), TypeConverter(GetType(PlayModeConverter))> Property Play_Mode() As String
        Get
            Return GetVal("Play Mode")
        End Get
        Set(ByVal val As String)
            SetVal("Play Mode", val)
        End Set
    End Property

    ''' <summary>
    ''' Same entries as the play list path list minus the USB choices, and also exclusive.
    ''' </summary>
    Private Class RemoteCommandPathConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(2) As String
            items(0) = "HDD"
            items(1) = "PC1"
            items(2) = "PC2"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

        Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesExclusive
    End Class

    <DefaultValue("HDD"), Description("Remote Command Path"), DisplayName("Remote Command Path"), Category("MISC2"), TypeConverter(GetType(RemoteCommandPathConverter))> Property Remote_Command_Path() As String
        Get
            Return GetVal("Remote Command Path")
        End Get
        Set(ByVal val As String)
            SetVal("Remote Command Path", val)
        End Set
    End Property

    ''' <summary>
    ''' Reuses OnOffConverter. The power off and on times below are separate free-text settings in
    ''' the same category and are not tied to this flag.
    ''' </summary>
    <DefaultValue("Off"), Description("Auto On/Off"), DisplayName("Auto On/Off"), Category("MISC2"), TypeConverter(GetType(OnOffConverter))> Property Auto_On_Off() As String
        Get
            Return GetVal("Auto On/Off")
        End Get
        Set(ByVal val As String)
            SetVal("Auto On/Off", val)
        End Set
    End Property

    ''' <summary>
    ''' Free text with a default of 00:00. No time parsing is done, so the string is exported
    ''' exactly as typed.
    ''' </summary>
    <DefaultValue("00:00"), Description("Power Off Time"), DisplayName("Power Off Time"), Category("MISC2")> Property Power_Off_Time() As String
        Get
            Return GetVal("Power Off Time")
        End Get
        Set(ByVal val As String)
            SetVal("Power Off Time", val)
        End Set
    End Property

    <DefaultValue("00:00"), Description("Power On Time"), DisplayName("Power On Time"), Category("MISC2")> Property Power_On_Time() As String
        Get
            Return GetVal("Power On Time")
        End Get
        Set(ByVal val As String)
            SetVal("Power On Time", val)
        End Set
    End Property

#End Region

#Region "Audio & Video"

    ''' <summary>
    ''' Two-value list with no exclusivity override, so the grid also accepts typed text; the
    ''' converters in this region up to the VGA list follow the same pattern.
    ''' </summary>
    Private Class SPDIFOutConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(1) As String
            items(0) = "Analog/DPCM"
            items(1) = "Encoded Digital"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    <DefaultValue("Analog/DPCM"), Description("SPDIF Out"), DisplayName("SPDIF Out"), Category("AUDIO & VIDEO"), TypeConverter(GetType(SPDIFOutConverter))> Property SPDIF_Out() As String
        Get
            Return GetVal("SPDIF Out")
        End Get
        Set(ByVal val As String)
            SetVal("SPDIF Out", val)
        End Set
    End Property

    Private Class SpeakersOutConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(1) As String
            items(0) = "2 Channels"
            items(1) = "5.1 Channels"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    <DefaultValue("2 Channels"), Description("Speakers Out"), DisplayName("Speakers Out"), Category("AUDIO & VIDEO"), TypeConverter(GetType(SpeakersOutConverter))> Property Speakers_Out() As String
        Get
            Return GetVal("Speakers Out")
        End Get
        Set(ByVal val As String)
            SetVal("Speakers Out", val)
        End Set
    End Property

    Private Class TVStandardConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(1) As String
            items(0) = "NTSC"
            items(1) = "PAL"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    ''' <summary>
    ''' Choosing PAL or NTSC changes only this stored string; no other setting is adjusted with it.
    ''' </summary>
    <DefaultValue("NTSC"), Description("TV Standard"), DisplayName("TV Standard"), Category("AUDIO & VIDEO"), TypeConverter(GetType(TVStandardConverter))> Property TV_Standard() As String
        Get
            Return GetVal("TV Standard")
        End Get
        Set(ByVal val As String)
            SetVal("TV Standard", val)
        End Set
    End Property

    Private Class TVTypeConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(2) As String
            items(0) = "4:3 Letter Box"
            items(1) = "4:3 Pan-Scan"
            items(2) = "16:9"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    <DefaultValue("4:3 Letter Box"), Description("TV Type"), DisplayName("TV Type"), Category("AUDIO & VIDEO"), TypeConverter(GetType(TVTypeConverter))> Property TV_Type() As String
        Get
            Return GetVal("TV Type")
        End Get
        Set(ByVal val As String)
            SetVal("TV Type", val)
        End Set
    End Property

    ''' <summary>
    ''' Three connector choices. The YPbPr and VGA resolution settings below are stored
    ''' independently whichever connector is chosen.
    ''' </summary>
    Private Class VideoConnectorConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(2) As String
            items(0) = "C/S-Video"
            items(1) = "YPbPr"
            items(2) = "VGA"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    <DefaultValue("VGA"), Description("Video Connector"), DisplayName("Video Connector"), Category("AUDIO & VIDEO"), TypeConverter(GetType(VideoConnectorConverter))> Property Video_Connector() As String
        Get
            Return GetVal("Video Connector")
        End Get
        Set(ByVal val As String)
            SetVal("Video Connector", val)
        End Set
    End Property

    Private Class YPbPrStandardConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            ' An upper bound of 5 gives six entries, indexes 0 to 5.
            Dim items(5) As String
            items(0) = "480p 60Hz"
            items(1) = "576p 50Hz"
            items(2) = "720p 60Hz"
            items(3) = "720p 50Hz"
            items(4) = "1080i 60Hz"
            items(5) = "1080i 50Hz"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    ''' <summary>
    ''' The default 576p 50Hz is one of the listed entries, so the initial value matches a drop-down
    ''' choice.
    ''' </summary>
    <DefaultValue("576p 50Hz"), Description("YPbPr Standard"), DisplayName("YPbPr Standard"), Category("AUDIO & VIDEO"), TypeConverter(GetType(YPbPrStandardConverter))> Property YPbPr_Standard() As String
        Get
            Return GetVal("YPbPr Standard")
        End Get
        Set(ByVal val As String)
            SetVal("YPbPr Standard", val)
        End Set
    End Property

    Private Class VGAStandardConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            ' An upper bound of 6 gives seven resolutions.
            Dim items(6) As String
            items(0) = "640x480 60Hz"
            items(1) = "800x600 60Hz"
            items(2) = "1024x768 60Hz"
            items(3) = "1280x768 60Hz"
            items(4) = "1280x1024 60Hz"
            items(5) = "1360x768 60Hz"
            items(6) = "1920x1200 60Hz"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    <DefaultValue("640x480 60Hz"), Description("VGA Standard"), DisplayName("VGA Standard"), Category("AUDIO & VIDEO"), TypeConverter(GetType(VGAStandardConverter))> Property VGA_Standard() As String
        Get
            Return GetVal("VGA Standard")
        End Get
        Set(ByVal val As String)
            SetVal("VGA Standard", val)
        End Set
    End Property

#End Region

#Region "Misc 3"

    <DefaultValue("Off"), Description("On Screen Display"), DisplayName("OSD"), Category("MISC3"), TypeConverter(GetType(OnOffConverter))> Property OSD() As String
        Get
            Return GetVal("OSD")
        End Get
        Set(ByVal val As String)
            SetVal("OSD", val)
        End Set
    End Property

    <DefaultValue("Off"), Description("Scrolling Text"), DisplayName("Scrolling Text"), Category("MISC3"), TypeConverter(GetType(OnOffConverter))> Property Scrolling_Text() As String
        Get
            Return GetVal("Scrolling Text")
        End Get
        Set(ByVal val As String)
            SetVal("Scrolling Text", val)
        End Set
    End Property

    ''' <summary>
    ''' A numeric setting kept as the string 8 with no converter, so the grid accepts any text, not
    ''' just digits.
    ''' </summary>
    <DefaultValue("8"), Description("Scrolling Text Speed"), DisplayName("Scrolling Text Speed"), Category("MISC3")> Property Scrolling_Text_Speed() As String
        Get
            Return GetVal("Scrolling Text Speed")
        End Get
        Set(ByVal val As String)
            SetVal("Scrolling Text Speed", val)
        End Set
    End Property

    ''' <summary>
    ''' Five colour pairs with no exclusivity override; the text of the chosen entry is what gets
    ''' stored and exported.
    ''' </summary>
    Private Class ScrollingTextColorConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(4) As String
            items(0) = "White on Orange"
            items(1) = "White on Red"
            items(2) = "White on Blue"
            items(3) = "White on Black"
            items(4) = "Balck On White"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    <DefaultValue("White on Orange"), Description("Scrolling Text Color"), DisplayName("Scrolling Text Color"), Category("MISC3"), TypeConverter(GetType(ScrollingTextColorConverter))> Property Scrolling_Text_Color() As String
        Get
            Return GetVal("Scrolling Text Color")
        End Get
        Set(ByVal val As String)
            SetVal("Scrolling Text Color", val)
        End Set
    End Property

    ''' <summary>
    ''' Like the scroll speed, the volume is stored as text (default 32) and is not range-checked.
    ''' </summary>
    <DefaultValue("32"), Description("Volume"), DisplayName("Volume"), Category("MISC3")> Property Volume() As String
        Get
            Return GetVal("Volume")
        End Get
        Set(ByVal val As String)
            SetVal("Volume", val)
        End Set
    End Property

    ''' <summary>
    ''' An On/Off flag only; no password text is held among these settings.
    ''' </summary>
    <DefaultValue("Off"), Description("Password of Setup Menu"), DisplayName("Password of Setup Menu"), Category("MISC3"), TypeConverter(GetType(OnOffConverter))> Property Password_of_Setup_Menu() As String
        Get
            Return GetVal("Password of Setup Menu")
        End Get
        Set(ByVal val As String)
            SetVal("Password of Setup Menu", val)
        End Set
    End Property

    Private Class JPEGDisplayConverter
        Inherits StringConverter

        Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function 'GetStandardValuesSupported

        Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim items(1) As String

            items(0) = "Quick"
            items(1) = "Quality"
            Return New StandardValuesCollection(items)
        End Function 'GetStandardValues

    End Class

    <DefaultValue("Quick"), Description("JPEG Display"), DisplayName("JPEG Display"), Category("MISC3"), TypeConverter(GetType(JPEGDisplayConverter))> Property JPEG_Display() As String
        Get
            Return GetVal("JPEG Display")
        End Get
        Set(ByVal val As String)
            SetVal("JPEG Display", val)
        End Set
    End Property

#End Region

#Region "Version"

    ''' <summary>
    ''' Has a getter only, so neither the grid nor code can change it through this property. The
    ''' Version entry changes only through ImportString, because ImportRow stops before the last
    ''' list item.
    ''' </summary>
    <DefaultValue(""), Description("Version"), DisplayName("Version"), Category("VERSION"), [ReadOnly](False)> ReadOnly Property Version() As String
        Get
            Return GetVal("Version")
        End Get
    End Property

#End Region

    Public Function ImportFile() As Boolean
        Return True
    End Function

    Public Function ExportFile() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Parses text made of [name]=value lines, as produced by ExportString, back into cfgList.
    ''' Section headers such as [MISC1] contain no =, so they fail the match and are skipped along
    ''' with blank lines. Returns False only when no line matched at all.
    ''' </summary>
    Public Function ImportString(ByVal cfgStr As String) As Boolean
        Dim indivCFG() As String = Nothing
        ' Splitting on LF alone handles both LF and CRLF text; the carriage return left at the end
        ' of each line is trimmed from the value below.
        indivCFG = cfgStr.Split(ControlChars.Lf)
        Dim count As Integer = 0
        For Each Line As String In indivCFG
            ' The match is unanchored and both groups are greedy. For [Volume]=32, group 1 is
            ' Volume and group 2 is 32. For [A]=b]=c, group 1 is A]=b and group 2 is c, because .*
            ' runs on to the last ]=.
            Dim m As Match = Regex.Match(Line, "\[(.*)\]=(.*)")
            If m.Success Then
                Dim value As String = m.Groups(2).ToString
                ' Only carriage returns are trimmed; spaces around the value are kept as part of
                ' it.
                value = value.Trim(ControlChars.Cr)
                ' The key must equal an item name exactly; SetVal drops an unknown key without
                ' raising an error.
                SetVal(m.Groups(1).ToString, value)
                ' Counts matching lines, not successful updates, so text whose lines all name
                ' unknown keys still returns True.
                count += 1
            End If
        Next
        ' An empty string splits into one empty line, which fails the match, so the result is
        ' False and nothing is changed.
        If count = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds the text that ImportString reads back. It writes a [CATEGORY] header per section, one
    ''' [name]=value line per item in list order and a blank line after each section, then a
    ''' [Version] line. The caller picks the line terminator, and both LF and CRLF round-trip
    ''' through ImportString. For a new instance the output begins with [NETWORK SETTING] and then
    ''' [Network Type]=Wired.
    ''' </summary>
    Public Function ExportString(ByVal newLine As String) As String
        Dim sb As New StringBuilder

        'NETWORK SETTING
        sb.Append("[NETWORK SETTING]" + newLine)
        ' Each section scans the whole list and keeps only items of its category, so an item whose
        ' category is not one of these five names is never written by these loops.
        For Each item As ConfigItem In cfgList
            If item.Category = "NETWORK SETTING" Then
                sb.AppendFormat("[{0}]={1}" + newLine, item.Name, item.Value)
            End If
        Next
        sb.Append(newLine)
        'MISC1
        sb.Append("[MISC1]" + newLine)
        For Each item As ConfigItem In cfgList
            If item.Category = "MISC1" Then
                sb.AppendFormat("[{0}]={1}" + newLine, item.Name, item.Value)
            End If
        Next
        sb.Append(newLine)
        'MISC2
        sb.Append("[MISC2]" + newLine)
        For Each item As ConfigItem In cfgList
            If item.Category = "MISC2" Then
                sb.AppendFormat("[{0}]={1}" + newLine, item.Name, item.Value)
            End If
        Next
        sb.Append(newLine)
        'AUDIO & VIDEO
        sb.Append("[AUDIO & VIDEO]" + newLine)
        For Each item As ConfigItem In cfgList
            If item.Category = "AUDIO & VIDEO" Then
                sb.AppendFormat("[{0}]={1}" + newLine, item.Name, item.Value)
            End If
        Next
        sb.Append(newLine)
        'MISC3
        sb.Append("[MISC3]" + newLine)
        For Each item As ConfigItem In cfgList
            If item.Category = "MISC3" Then
                sb.AppendFormat("[{0}]={1}" + newLine, item.Name, item.Value)
            End If
        Next
        sb.Append(newLine)
        ' Version has an empty category, so every loop above skips it; it is written here by name,
        ' and ImportString passes it back to SetVal under the key Version.
        sb.AppendFormat("[Version]={0}" + newLine, GetVal("Version"))
        sb.Append(newLine)
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns cfgList.Count + 1 names: Title first, then each item name in list order, lining up
    ''' index for index with ExportRow.
    ''' </summary>
    Public Function GetColumnNames() As String()
        ' VB array sizes are upper bounds, so New String(cfgList.Count) has Count + 1 slots (41
        ' for the 40 items), leaving index 0 for the title.
        Dim colNames() As String = New String(cfgList.Count) {}
        colNames(0) = "Title"
        Dim i As Integer = 1
        For Each item As ConfigItem In cfgList
            colNames(i) = item.Name
            i = i + 1
        Next
        Return colNames
    End Function

    ''' <summary>
    ''' Snapshot of the current values in the same layout as GetColumnNames: element 0 is Title and
    ''' element k+1 is the value of cfgList(k), with the Version value as the last element.
    ''' </summary>
    Public Function ExportRow() As String()
        Dim rowStr() As String = New String(cfgList.Count) {}
        Dim i As Integer = 1
        rowStr(0) = Title
        For Each item As ConfigItem In cfgList
            rowStr(i) = item.Value
            i = i + 1
        Next
        Return rowStr
    End Function

    ''' <summary>
    ''' Loads values by position rather than by name. Element 0 becomes the title and each later
    ''' element goes to the next list item in constructor order. The loop stops once index Count - 1
    ''' is reached, so only items 0 to 38 can be filled, and Version keeps its value even when a
    ''' full 41-element ExportRow array is passed back. A shorter row updates only the leading
    ''' items; an empty row changes nothing, not even the title.
    ''' </summary>
    Public Sub ImportRow(ByVal row() As Object)
        Dim isTitle As Boolean = True
        Dim i As Integer = 0
        For Each item As Object In row
            If isTitle Then
                ' Assigns the field directly instead of going through the Title setter, which
                ' would only assign the same field.
                mTitle = CStr(item)
                isTitle = False
            Else
                ' CStr turns elements such as numbers into text before storing them.
                Me.cfgList(i).Value = CStr(item)
                i = i + 1
                ' Checked after the increment. When i reaches Count - 1 (39) the loop exits, so
                ' the final list item is never assigned from a row and a longer row cannot index
                ' past the list.
                If i = Me.cfgList.Count - 1 Then
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A String() array passes as Object() through .NET array covariance, so this forwards to
    ''' ImportRow with the same positional rules and the same early stop before Version.
    ''' </summary>
    Public Sub ImportRowAsStringArray(ByVal row() As String)
        ImportRow(row)
    End Sub

End Class
