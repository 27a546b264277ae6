Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' A connected device, listed before its library is read. For a disk-mode iPod it is the volume
''' root holding iPod_Control (E:\ on Windows, / under Mono), and its name, model and serial number
''' are read cheaply from the volume. AFCiPodReference derives from it for AFC devices.
''' </summary>
Public Class iPodReference

    Private _location As String
    Private _serialNumber As String = ""
    Private _fwid As String
    Protected iPodName As String
    Protected AutodetectedType As PUCoreConstants.iPodType

    ''' <summary>
    ''' Model numbers as SysInfo gives them ("xA446", "M9282"), keyed by the four characters after
    ''' the first, with the model each belongs to.
    ''' </summary>
    Private Shared ReadOnly _models As Dictionary(Of String, PUCoreConstants.iPodType) = ModelTable(
        "1G:8513,8541,8697,8709|2G:8737,8740,8738,8741|3G:8976,8946,9460,9244,8948,9245|4G:9282,9268|4GU2:9787|" &
        "4GColour:9585,9586,9829,9830,A079|4GColourU2:A127|5GWhite:A002,A003,A444,A448|5GBlack:A146,A147,A446,A450|" &
        "5GU2:A452,A664|ClassicSilver:B029,B145,B562,C293|ClassicBlack:B147,B150,B565,C297|Shuffle1G:9724,9725|" &
        "Shuffle2GSilver:A564,B225|Shuffle2GPink:A947|Shuffle2GBlue:A949,B227|Shuffle2GGreen:A951,B228|Shuffle2GOrange:A953|" &
        "Shuffle25GPurple:B233|Shuffle25GRed:B231|Shuffle3GSilver:B867,C306|Shuffle3GBlack:C164,C323|Shuffle3GGreen:C381|" &
        "Shuffle3GBlue:C384|Shuffle3GPink:C387|Shuffle4GSilver:C584|Shuffle4GPink:C585|Shuffle4GOrange:C749|" &
        "Shuffle4GGreen:C750|Shuffle4GBlue:C751|MiniSilver:9160,9800,9801|MiniBlue:9436,9802,9803|MiniPink:9435,9804,9805|" &
        "MiniGreen:9434,9806,9807|MiniGold:9437|Nano1GWhite:A350,A004,A005|Nano1GBlack:A352,A099,A107|Nano2GSilver:A477,A426|" &
        "Nano2GBlue:A428|Nano2GGreen:A487|Nano2GPink:A489|Nano2GRed:A725,A899|Nano2GBlack:A497|Nano3GSilver:A978,A980|" &
        "Nano3GBlack:B261|Nano3GBlue:B249|Nano3GGreen:B253|Nano3GRed:B257|Nano3GPink:B453|Nano4GSilver:B480,B598,B903|" &
        "Nano4GBlack:B754,B918|Nano4GBlue:B651,B732,B905|Nano4GPink:B654,B735,B907|Nano4GPurple:B657,B739,B909|" &
        "Nano4GOrange:B660,B742,B911|Nano4GGreen:B663,B745,B913|Nano4GYellow:B666,B748,B915|Nano4GRed:B751,B917|" &
        "Nano5GSilver:C027,C060|Nano5GBlack:C031,C062|Nano5GPurple:C034,C064|Nano5GBlue:C037,C066|Nano5GGreen:C040,C068|" &
        "Nano5GYellow:C043,C070|Nano5GOrange:C046,C072|Nano5GRed:C049,C074|Nano5GPink:C050,C075|Nano6GSilver:C525,C526|" &
        "Nano6GGraphite:C688,C694|Nano6GBlue:C689,C695|Nano6GGreen:C690,C696|Nano6GOrange:C691,C697|Nano6GPink:C692,C698|" &
        "Nano6GRed:C693,C699")

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' location is the volume root with its trailing separator, kept exactly as given. The model
    ''' and serial come from iPod_Control\Device\SysInfo, then SysInfoExtended; the name is the one
    ''' iTunes gave the iPod (its library playlist), else the volume label.
    ''' </summary>
    Public Sub New(ByVal location As String)
        _location = location
        Dim _info As Dictionary(Of String, String) = ReadDeviceInfo(location & "iPod_Control\Device\")
        If _info.ContainsKey("SerialNumber") Then _serialNumber = _info("SerialNumber")
        If _info.ContainsKey("FireWireGUID") Then _fwid = _info("FireWireGUID")
        If _info.ContainsKey("ModelNumStr") AndAlso _info("ModelNumStr").Length >= 5 AndAlso _models.ContainsKey(_info("ModelNumStr").Substring(1, 4).ToUpperInvariant()) Then
            AutodetectedType = _models(_info("ModelNumStr").Substring(1, 4).ToUpperInvariant())
        End If
        iPodName = iPod.ReadLibraryName(location & "iPod_Control\iTunes\iTunesDB")
        If String.IsNullOrEmpty(iPodName) Then
            Dim _volume As DriveInfo = iPod.VolumeOf(location)
            If _volume IsNot Nothing Then iPodName = _volume.VolumeLabel
            If String.IsNullOrEmpty(iPodName) OrElse iPodName = "/" Then iPodName = "iPod"
        End If
    End Sub

    Public Overridable ReadOnly Property Location() As String
        Get
            Return _location
        End Get
    End Property

    ''' <summary>
    ''' Empty when the device does not say.
    ''' </summary>
    Public Overridable ReadOnly Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
    End Property

    Public Overridable ReadOnly Property DirectorySeparator() As String
        Get
            Return "\"
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return iPodName
        End Get
    End Property

    ''' <summary>
    ''' kiPodTypeUnknown when the model number is missing or not in the table.
    ''' </summary>
    Public ReadOnly Property Type() As PUCoreConstants.iPodType
        Get
            Return AutodetectedType
        End Get
    End Property

    ''' <summary>
    ''' The FireWire GUID as 16 hex digits, or Nothing.
    ''' </summary>
    Friend ReadOnly Property FWID() As String
        Get
            Return _fwid
        End Get
    End Property

    ''' <summary>
    ''' SysInfo holds "Key: value" lines (ModelNumStr, pszSerialNumber, FirewireGuid);
    ''' SysInfoExtended is a property list (SerialNumber, FireWireGUID). SysInfo wins where both
    ''' answer. Missing or unreadable files give fewer keys, never an error.
    ''' </summary>
    Private Shared Function ReadDeviceInfo(ByVal devicePath As String) As Dictionary(Of String, String)
        Dim _info As New Dictionary(Of String, String)
        Try
            If File.Exists(devicePath & "SysInfo") Then
                For Each _line As String In File.ReadAllLines(devicePath & "SysInfo")
                    Dim _colon As Integer = _line.IndexOf(":"c)
                    If _colon > 0 Then
                        Dim _key As String = _line.Substring(0, _colon).Trim()
                        Dim _value As String = _line.Substring(_colon + 1).Trim()
                        If _key = "pszSerialNumber" Then _key = "SerialNumber"
                        If _key = "FirewireGuid" Then _key = "FireWireGUID"
                        If _value <> "" Then _info(_key) = _value
                    End If
                Next
            End If
            If File.Exists(devicePath & "SysInfoExtended") Then
                For Each _match As Match In Regex.Matches(File.ReadAllText(devicePath & "SysInfoExtended"), "<key>(\w+)</key>\s*<string>([^<]*)</string>")
                    Dim _value As String = _match.Groups(2).Value.Trim()
                    If Not _info.ContainsKey(_match.Groups(1).Value) AndAlso _value <> "" Then _info(_match.Groups(1).Value) = _value
                Next
            End If
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
        If _info.ContainsKey("FireWireGUID") AndAlso _info("FireWireGUID").StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
            _info("FireWireGUID") = _info("FireWireGUID").Substring(2)
        End If
        Return _info
    End Function

    Private Shared Function ModelTable(ByVal table As String) As Dictionary(Of String, PUCoreConstants.iPodType)
        Dim _table As New Dictionary(Of String, PUCoreConstants.iPodType)
        For Each _entry As String In table.Split("|"c)
            Dim _parts() As String = _entry.Split(":"c)
            Dim _type As PUCoreConstants.iPodType = CType([Enum].Parse(GetType(PUCoreConstants.iPodType), "kiPodType" & _parts(0)), PUCoreConstants.iPodType)
            For Each _number As String In _parts(1).Split(","c)
                _table(_number) = _type
            Next
        Next
        Return _table
    End Function

End Class
