Imports Microsoft.Win32
Imports System.Runtime.InteropServices

' The type library id, as a COM project's AssemblyInfo carries it; Register reads it back because
' Mono has no Marshal.GetTypeLibGuidForAssembly.
<Assembly: Guid("43c6b149-924e-4236-ac5e-71e2af1779aa")>

Module ComRegistration
    Private ReadOnly Alt As String() = {"Control", "MiscStatus", "TypeLib", "Version"}

    ''' <summary>
    ''' Marks the class as an ActiveX control under HKCR\CLSID\{guid}: Control, MiscStatus,
    ''' TypeLib and Version.
    ''' </summary>
    Public Sub RegisterControl(ByVal t As Type)
        Dim v As Version = t.Assembly.GetName().Version
        Using k As RegistryKey = Registry.ClassesRoot.CreateSubKey("CLSID\" & t.GUID.ToString("B"))
            k.CreateSubKey("Control").Close()
            ' 131457: SETCLIENTSITEFIRST, ACTIVATEWHENVISIBLE, INSIDEOUT, RECOMPOSEONRESIZE
            k.CreateSubKey("MiscStatus").SetValue("", "131457")
            k.CreateSubKey("TypeLib").SetValue("", "{" & CType(Attribute.GetCustomAttribute(t.Assembly, GetType(GuidAttribute)), GuidAttribute).Value & "}")
            k.CreateSubKey("Version").SetValue("", v.Major & "." & v.Minor)
        End Using
    End Sub

    ''' <summary>
    ''' Removes the four subkeys, and the CLSID key too when nothing else (regasm's entries) is left.
    ''' </summary>
    Public Sub UnregisterControl(ByVal t As Type)
        Dim ad As String = "CLSID\" & t.GUID.ToString("B")
        Using k As RegistryKey = Registry.ClassesRoot.OpenSubKey(ad, True)
            If k Is Nothing Then Return
            For Each s As String In Alt
                k.DeleteSubKey(s, False)
            Next
            If k.SubKeyCount + k.ValueCount > 0 Then Return
        End Using
        Registry.ClassesRoot.DeleteSubKey(ad)
    End Sub
End Module
