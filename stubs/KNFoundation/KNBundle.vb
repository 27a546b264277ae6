' Stand-in (replacement) for KNFoundation.KNBundle of the maker's foundation library: version of the running application.
Imports System.Reflection

Public Class KNBundle

	Private ReadOnly _assembly As Assembly

	Private Sub New(ByVal bundleAssembly As Assembly)
		_assembly = bundleAssembly
	End Sub

	''' <summary>
	''' The running application's bundle (the entry assembly, else the caller's).
	''' </summary>
	Public Shared Function MainBundle() As KNBundle
		Return New KNBundle(If(Assembly.GetEntryAssembly(), Assembly.GetCallingAssembly()))
	End Function

	''' <summary>
	''' Marketing version: the informational version, else major.minor.build of the assembly version.
	''' </summary>
	Public ReadOnly Property ShortVersionString As String
		Get
			Dim _info As AssemblyInformationalVersionAttribute = DirectCast(Attribute.GetCustomAttribute(_assembly, GetType(AssemblyInformationalVersionAttribute)), AssemblyInformationalVersionAttribute)
			If _info IsNot Nothing Then Return _info.InformationalVersion
			Return _assembly.GetName().Version.ToString(3)
		End Get
	End Property

	''' <summary>
	''' Build number: the revision of the assembly version.
	''' </summary>
	Public ReadOnly Property Version As String
		Get
			Return _assembly.GetName().Version.Revision.ToString()
		End Get
	End Property

End Class
