' Replacement for SparkleDotNET's SUUpdater (SparkleDotNET.dll), a stand-in for the updater library. It reads a
' Sparkle appcast (RSS whose items carry sparkle:version) from the feed that MUSICRESCUE_UPDATE_FEED names (a file
' path or a file:/http: URL), compares the newest listed version with the running program's, and tells the user.
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Xml.Linq

Public Class SUUpdater

	Private Shared _sharedUpdater As SUUpdater
	Private Shared ReadOnly _sparkle As XNamespace = "http://www.andymatuschak.org/xml-namespaces/sparkle"

	Public Shared Function SharedUpdater() As SUUpdater
		If _sharedUpdater Is Nothing Then _sharedUpdater = New SUUpdater()
		Return _sharedUpdater
	End Function

	''' <summary>
	''' The running version is the informational (else assembly) version of the assembly that calls this.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Public Sub CheckForUpdates()
		Dim _program As Assembly = Assembly.GetCallingAssembly()
		Dim _informational As AssemblyInformationalVersionAttribute = _program.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)()
		Dim _running As String = If(_informational IsNot Nothing, _informational.InformationalVersion, _program.GetName().Version.ToString())
		Dim _product As AssemblyProductAttribute = _program.GetCustomAttribute(Of AssemblyProductAttribute)()
		Dim _title As String = If(_product IsNot Nothing, _product.Product, _program.GetName().Name)
		Dim _feed As String = Environment.GetEnvironmentVariable("MUSICRESCUE_UPDATE_FEED")
		If String.IsNullOrEmpty(_feed) Then
			MessageBox.Show("Could not check for updates: no update feed is set (MUSICRESCUE_UPDATE_FEED).", _title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Return
		End If
		Dim _newest As XElement = Nothing
		Try
			For Each _item As XElement In XDocument.Load(_feed).Descendants("item")
				If ItemVersion(_item) IsNot Nothing AndAlso (_newest Is Nothing OrElse CompareVersions(ItemVersion(_item), ItemVersion(_newest)) > 0) Then _newest = _item
			Next
		Catch ex As Exception
			MessageBox.Show("Could not check for updates: the update feed " & _feed & " could not be read." & vbCrLf & vbCrLf & ex.Message, _title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Return
		End Try
		If _newest Is Nothing OrElse CompareVersions(ItemVersion(_newest), _running) <= 0 Then
			MessageBox.Show("You're up to date! " & _title & " " & _running & " is the newest version available.", _title, MessageBoxButtons.OK, MessageBoxIcon.Information)
		Else
			Dim _enclosure As XElement = _newest.Element("enclosure")
			MessageBox.Show("A new version of " & _title & " is available: " & CStr(_newest.Element("title")) & " (" & ItemVersion(_newest) & "). You have version " & _running & "." &
				If(_enclosure IsNot Nothing, vbCrLf & vbCrLf & "Download: " & CStr(_enclosure.Attribute("url")), ""), _title, MessageBoxButtons.OK, MessageBoxIcon.Information)
		End If
	End Sub

	''' <summary>sparkle:version on the enclosure or on the item, else sparkle:shortVersionString.</summary>
	Private Shared Function ItemVersion(ByVal item As XElement) As String
		Dim _enclosure As XElement = item.Element("enclosure")
		If _enclosure IsNot Nothing AndAlso _enclosure.Attribute(_sparkle + "version") IsNot Nothing Then Return _enclosure.Attribute(_sparkle + "version").Value
		If item.Element(_sparkle + "version") IsNot Nothing Then Return item.Element(_sparkle + "version").Value
		If _enclosure IsNot Nothing AndAlso _enclosure.Attribute(_sparkle + "shortVersionString") IsNot Nothing Then Return _enclosure.Attribute(_sparkle + "shortVersionString").Value
		Return Nothing
	End Function

	''' <summary>Compares dotted versions part by part, numerically ("4.10" is newer than "4.9"; missing parts are 0).</summary>
	Private Shared Function CompareVersions(ByVal a As String, ByVal b As String) As Integer
		Dim _a As String() = a.Trim().Split("."c)
		Dim _b As String() = b.Trim().Split("."c)
		For _i As Integer = 0 To Math.Max(_a.Length, _b.Length) - 1
			Dim _partA As Double = If(_i < _a.Length, Val(_a(_i)), 0)
			Dim _partB As Double = If(_i < _b.Length, Val(_b(_i)), 0)
			If _partA <> _partB Then Return _partA.CompareTo(_partB)
		Next
		Return 0
	End Function

End Class
