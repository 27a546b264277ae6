' Reads one registry value as a string from a chosen hive, reporting problems through the optional
' ByRef ErrInfo instead of throwing.
Imports Microsoft.Win32

Public Class RegistryTools

    Public Shared Function RegValue(ByVal Hive As RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String

        Dim RegBase As RegistryKey = Nothing
        Dim RegK As RegistryKey = Nothing
        Dim RV As String = Nothing

        Select Case Hive
            Case RegistryHive.ClassesRoot
                RegBase = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                RegBase = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                RegBase = Registry.CurrentUser
            Case RegistryHive.LocalMachine
                RegBase = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                RegBase = Registry.PerformanceData
            Case RegistryHive.Users
                RegBase = Registry.Users
        End Select

        Try
            RegK = RegBase.OpenSubKey(Key)

            If Not RegK Is Nothing Then
                ' A missing value makes GetValue return Nothing, so ToString throws and the catch
                ' records the exception message.
                RV = RegK.GetValue(ValueName).ToString
            End If

        Catch e As Exception
            ErrInfo = e.Message
        Finally
            If Not RegK Is Nothing Then
                RegK.Close()
            End If
            ' In Visual Basic, a Nothing string equals "", so this covers a missing key as well as
            ' an empty value. An earlier exception message is kept.
            If ErrInfo = "" And RV = "" Then
                ErrInfo = "No value found for requested registry key"
            End If

        End Try


        Return RV

    End Function


End Class
