''' <summary>
''' Called by the control's ComRegisterFunction and ComUnregisterFunction, as regasm calls them:
''' marks the class's HKEY_CLASSES_ROOT\CLSID\{ClassId} key as an ActiveX control, and takes those
''' marks away again.
''' </summary>
Module ComRegistration

    ' OLEMISC flags of the control: RECOMPOSEONRESIZE, INSIDEOUT, ACTIVATEWHENVISIBLE and
    ' SETCLIENTSITEFIRST.
    Private Const OLEMISC_RECOMPOSEONRESIZE As Integer = &H1
    ''' <summary>
    ''' The flags are ORed into the MiscStatus value: &amp;H1 + &amp;H80 + &amp;H100 + &amp;H20000 =
    ''' 1 + 128 + 256 + 131072 = 131457.
    ''' </summary>
    Private Const OLEMISC_INSIDEOUT As Integer = &H80
    Private Const OLEMISC_ACTIVATEWHENVISIBLE As Integer = &H100
    Private Const OLEMISC_SETCLIENTSITEFIRST As Integer = &H20000

    ''' <summary>
    ''' These are the subkeys that RegisterControl creates, and UnregisterControl deletes each of
    ''' them. The CLSID key itself and any other subkeys under it are left in place.
    ''' </summary>
    Private ReadOnly AddedKeys As String() = {"Control", "MiscStatus", "TypeLib", "Version"}

    Private Function ClassKeyName(ByVal t As Type) As String
        ' Guid.ToString() gives the hyphenated form without braces, so the braces are added here
        ' and the hex is upper-cased to match the registry's CLSID spelling.
        Return "CLSID\{" & t.GUID.ToString().ToUpperInvariant() & "}"
    End Function

    Public Sub RegisterControl(ByVal t As Type)
        Dim version As Version = t.Assembly.GetName().Version
        ' The type library id is the assembly's GuidAttribute. If the assembly has none, the cast
        ' yields Nothing and reading Value throws before any key is written.
        Dim typeLibId As New Guid(CType(Attribute.GetCustomAttribute(t.Assembly, GetType(System.Runtime.InteropServices.GuidAttribute)), System.Runtime.InteropServices.GuidAttribute).Value)

        Using classKey As RegistryKey = Registry.ClassesRoot.CreateSubKey(ClassKeyName(t))
            classKey.CreateSubKey("Control").Close()
            Using miscKey As RegistryKey = classKey.CreateSubKey("MiscStatus")
                miscKey.SetValue("", (OLEMISC_RECOMPOSEONRESIZE Or OLEMISC_INSIDEOUT Or OLEMISC_ACTIVATEWHENVISIBLE Or OLEMISC_SETCLIENTSITEFIRST).ToString())
            End Using
            Using typeLibKey As RegistryKey = classKey.CreateSubKey("TypeLib")
                ' Format "B" already puts braces around the id.
                typeLibKey.SetValue("", typeLibId.ToString("B").ToUpperInvariant())
            End Using
            Using versionKey As RegistryKey = classKey.CreateSubKey("Version")
                versionKey.SetValue("", version.Major & "." & version.Minor)
            End Using
        End Using
    End Sub

    Public Sub UnregisterControl(ByVal t As Type)
        Using classKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(ClassKeyName(t), True)
            ' A class that was never registered has nothing to remove.
            If classKey Is Nothing Then Return
            For Each name As String In AddedKeys
                ' Passing False makes a missing subkey no error, so unregistering twice, or after
                ' a partial registration, still succeeds.
                classKey.DeleteSubKeyTree(name, False)
            Next
        End Using
    End Sub

End Module
