Imports Microsoft.Win32

Namespace Global.Microsoft.InteropFormTools

    ''' <summary>
    ''' Writes and removes the registry entries that let COM hosts site a class as an ActiveX
    ''' control. regasm writes the class itself; these entries mark it as a control.
    ''' </summary>
    Friend NotInheritable Class ComRegistration

        ' OLEMISC_RECOMPOSEONRESIZE (1h), INSIDEOUT (80h), ACTIVATEWHENVISIBLE (100h) and
        ' SETCLIENTSITEFIRST (20000h).
        Private Const MiscStatus As String = "131457"

        Private Shared Function ClassKeyName(ByVal t As Type) As String
            Return "CLSID\" & t.GUID.ToString("B")
        End Function

        Public Shared Sub RegisterControl(ByVal t As Type)
            Try
                Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(ClassKeyName(t))
                    key.CreateSubKey("Control").Close()
                    key.CreateSubKey("MiscStatus").SetValue("", MiscStatus)
                End Using
            Catch ex As Exception
                Throw New ComRegistrationException("Could not register " & t.FullName & " as an ActiveX control.", ex)
            End Try
        End Sub

        Public Shared Sub UnregisterControl(ByVal t As Type)
            Try
                Registry.ClassesRoot.DeleteSubKeyTree(ClassKeyName(t), False)
            Catch ex As Exception
                Throw New ComRegistrationException("Could not unregister " & t.FullName & ".", ex)
            End Try
        End Sub

    End Class

End Namespace
