' Shows a two-column key/value table of runtime details (OS, .NET, the PUCore DLL version and
' iTunes installation facts) and lets the user refresh it or copy it as aligned text. The
' constructor makes the form the table's data source and delegate, builds fixed 25%/75% columns,
' fills the dictionary and reloads. The table pulls rows through NumberOfItemsInTableView and
' ObjectForRow, both reading the shared dictionary. Refresh refills the dictionary before
' reloading, resize recomputes column widths, and copy formats the same dictionary.
Imports KNControls

Public Class RuntimeInformationWindow
    Implements KNTableViewDataSource
    Implements KNTableViewDelegate
    Private _core As PUCore.PUCore = PUCore.PUCore.Core()
    Private _RuntimeInfoDict As New Dictionary(Of String, String)
    ''' <summary>
    ''' Starts empty and is rebuilt from the dictionary's keys on every ObjectForRow call, so row
    ''' indexes follow the dictionary's key order.
    ''' </summary>
    Private _RuntimeKeys(-1) As String

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Both links must be set before ReloadData so the table can query this form for rows.
        KnTableViewRuntime.DataSource = Me
        KnTableViewRuntime.TableDelegate = Me

        Dim keyColumn As KNTableColumn
        Dim keyHeader As New KNLeopardStyleHeaderCell("Key", True, False, StringAlignment.Near)
        keyHeader.TextFont = Main._tableViewHeaderFont
        Dim valueColumn As KNTableColumn
        Dim valueHeader As KNLeopardStyleHeaderCell

        keyColumn = New KNTableColumn("key", New KNTextCell(), keyHeader, Nothing)
        ' Setting maximum and minimum equal to the width pins the column; for a table 400 pixels
        ' wide, key gets 100 and value 300.
        keyColumn.Width = CInt(KnTableViewRuntime.Width * 0.25)
        keyColumn.MaximumSize = keyColumn.Width
        keyColumn.MinimumSize = keyColumn.Width
        keyColumn.UserResizable = False
        KnTableViewRuntime.AddColumn(keyColumn)

        valueHeader = New KNLeopardStyleHeaderCell("Value", True, False, StringAlignment.Near)
        valueHeader.TextFont = Main._tableViewHeaderFont
        valueColumn = New KNTableColumn("value", New KNTextCell(), valueHeader, Nothing)
        valueColumn.Width = CInt(KnTableViewRuntime.Width * 0.75)
        valueColumn.MaximumSize = valueColumn.Width
        valueColumn.MinimumSize = valueColumn.Width
        valueColumn.UserResizable = False
        KnTableViewRuntime.AddColumn(valueColumn)

        KnTableViewRuntime.CornerCell = New KNLeopardCornerCell(False)

        ' Filling the dictionary before ReloadData matters: otherwise the first load sees a count
        ' of zero.
        populateRuntimeDictionary()
        KnTableViewRuntime.ReloadData()

    End Sub

    '#####
    '## KNTableView Delegates
    '#####

    Public Function NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView
        ' Any other table gets zero rows.
        If tableView Is KnTableViewRuntime Then
            Return Me._RuntimeInfoDict.Count
        Else
            Return 0
        End If
    End Function

    Public Function ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow
        If tableView Is KnTableViewRuntime Then
            ' ReDim takes an upper bound, so the array gets one slot more than there are keys;
            ' CopyTo fills indexes 0 to Count-1, the only rows the table asks for.
            ReDim Me._RuntimeKeys(_RuntimeInfoDict.Keys.Count)
            Me._RuntimeInfoDict.Keys.CopyTo(Me._RuntimeKeys, 0)
            ' An unknown column identifier falls through to return Nothing.
            Select Case tableColumn.Identifier
                Case "key"
                    Return Me._RuntimeKeys(rowIndex)
                Case "value"
                    Return Me._RuntimeInfoDict.Item(Me._RuntimeKeys(rowIndex))
            End Select
        End If
        Return Nothing
    End Function

    Public Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As SortOrder) As SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked

    End Function

    ''' <summary>
    ''' Every row may be selected.
    ''' </summary>
    Public Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        Return True
    End Function


    '#####
    '## UI Update Functions
    '#####

    Private Sub populateRuntimeDictionary()
        With Me._RuntimeInfoDict
            ' Clearing first is required because Add throws on a duplicate key, so a second
            ' populate (Refresh) would otherwise fail.
            .Clear()
            .Add("OS Version", Environment.OSVersion.ToString())
            .Add(".NET Version", DotNetVersion())
            ' Takes the executable path up to and including its last backslash, so a path like
            ' C:\App\Music.exe becomes C:\App\PUCore.dll.
            Dim puCorePath As String = Strings.Left(Application.ExecutablePath, Application.ExecutablePath.LastIndexOf("\") + 1) & "PUCore.dll"
            Try 'In try, so we don't crash on Application removed etc.
                ' GetVersionInfo throws when the file cannot be found, which lands in the Unknown
                ' entry.
                .Add("PUCore Version", FileVersionInfo.GetVersionInfo(puCorePath).ProductVersion)
            Catch ex As Exception
                .Add("PUCore Version", "Unknown")
            End Try

            .Add("iTunes Installed?", iTunesController.SharedInstance().iTunesIsInstalled().ToString())
            .Add("AFC Supported?", Me._core.SupportsAFCDevices().ToString())
            .Add("iTunes Version", iTunesController.SharedInstance().iTunesVersion())
            .Add("iTunes Path", iTunesController.SharedInstance().iTunesEXELocation())
            .Add("iTunes Library", iTunesController.SharedInstance().iTunesLibraryXMLLocation())
            .Add("iTunes Music", iTunesController.SharedInstance().iTunesMusicFolder())
        End With
    End Sub

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        populateRuntimeDictionary()
        KnTableViewRuntime.ReloadData()
    End Sub

    ''' <summary>
    ''' The Nothing checks cover a resize before the constructor has added the columns.
    ''' </summary>
    Private Sub RuntimeInformation_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        Dim keyColumn As KNTableColumn = KnTableViewRuntime.ColumnWithIdentifier("key")
        Dim valueColumn As KNTableColumn
        If keyColumn IsNot Nothing Then
            keyColumn.Width = CInt(KnTableViewRuntime.Width * 0.25)
            keyColumn.MaximumSize = keyColumn.Width
            keyColumn.MinimumSize = keyColumn.Width
        End If
        valueColumn = KnTableViewRuntime.ColumnWithIdentifier("value")
        If valueColumn IsNot Nothing Then
            valueColumn.Width = CInt(KnTableViewRuntime.Width * 0.75)
            valueColumn.MaximumSize = valueColumn.Width
            valueColumn.MinimumSize = valueColumn.Width
        End If
    End Sub

    Public Shared Function DotNetVersion() As String
        ' Reads the SP value under the .NET 4 Client setup key.
        Dim strServicePack As String = RegistryTools.RegValue(Microsoft.Win32.RegistryHive.LocalMachine, _
                                                              "SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Client", _
                                                              "SP", _
                                                              "")
        ' A missing value or "0" adds no suffix, because concatenating Nothing adds nothing; "1"
        ' yields the runtime version followed by " Service Pack 1".
        If strServicePack Is Nothing OrElse strServicePack = "0" Then
            strServicePack = Nothing
        Else
            strServicePack = " Service Pack " & strServicePack
        End If
        Return Environment.Version.ToString() & strServicePack
    End Function

    Private Sub btnCopy_Click(sender As System.Object, e As System.EventArgs) Handles btnCopy.Click
        Dim tmpAll As String = ""
        My.Computer.Clipboard.Clear()

        'Find longest key name
        Dim longestKeyLength As Integer = 0
        For Each key As String In Me._RuntimeInfoDict.Keys
            If key.Length > longestKeyLength Then longestKeyLength = key.Length
        Next
        ' The loop below writes longestKeyLength - key.Length + 1 spaces, so key, colon and
        ' padding always total longest + 7 characters and every value starts in the same column;
        ' with the 17-character "iTunes Installed?" as longest, values start after 24 characters.
        longestKeyLength += 5

        For Each key As String In Me._RuntimeInfoDict.Keys
            tmpAll &= key & ":"
            For i As Integer = 0 To longestKeyLength - key.Length
                tmpAll &= " "
            Next
            ' Each entry ends with a carriage return and line feed.
            tmpAll &= Me._RuntimeInfoDict.Item(key) & vbCr & vbLf
        Next

        My.Computer.Clipboard.SetText(tmpAll)
    End Sub
End Class
