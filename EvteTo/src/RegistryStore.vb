''' <summary>
''' This class will be used by application to set / save user form/program settings
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class RegistryStore

#Region "Path Properties/Variables"
    ''' <summary>
    ''' Falls back to the AppSettings value when the registry value does not name an existing file.
    ''' That fallback is returned without checking that its file exists.
    ''' </summary>
    Public Shared Function [GetPrimaryFilePath]() As String
        'Check the path in the registry
        Dim dbPath As String = [GetRegistryValue](StringTable.egs(-1389013969), String.Empty, StringTable.egs(-1389021109))
        If Not IO.File.Exists(dbPath) Then
            dbPath = ScanUtilities.AppSettings.GetString(StringTable.egs(-1388872128), StringTable.egs(-1389013049), String.Empty)
            Return dbPath
        Else
            Return dbPath
        End If
    End Function

    ''' <summary>
    ''' The path is stored only if the file exists at the time of the call; otherwise the call does
    ''' nothing.
    ''' </summary>
    Public Shared Sub [SetPrimaryFilePath](ByVal value As String)
        If IO.File.Exists(value) Then
            [SetRegistryValue](StringTable.egs(-1389013969), value, StringTable.egs(-1389021109))
        End If
    End Sub

    Public Shared Function [GetSecondaryFilePath]() As String
        'Check the path in the registry
        Dim xmlPath As String = [GetRegistryValue](StringTable.egs(-1389013004), String.Empty, StringTable.egs(-1389021109))
        If Not IO.File.Exists(xmlPath) Then
            ' The AppSettings value is returned only if its file exists. A non-empty AppSettings
            ' path to a missing file gives String.Empty.
            xmlPath = ScanUtilities.AppSettings.GetString(StringTable.egs(-1388872128), StringTable.egs(-1389013012), String.Empty)
            If IO.File.Exists(xmlPath) Then
                Return xmlPath
            ElseIf xmlPath = String.Empty Then
                ' With no AppSettings value, a path under ScanUtilities.LogFolder is tried. As a
                ' side effect, SetPrimaryFilePath is asked to store another LogFolder path, which
                ' it does only if that file exists.
                xmlPath = ScanUtilities.LogFolder & StringTable.egs(-1389013091)
                [SetPrimaryFilePath](ScanUtilities.LogFolder & StringTable.egs(-1389013162))
                If IO.File.Exists(xmlPath) Then
                    Return xmlPath
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If

        Else
            Return xmlPath
        End If
    End Function


    Public Shared Sub [SetSecondaryFilePath](ByVal value As String)
        If IO.File.Exists(value) Then
            [SetRegistryValue](StringTable.egs(-1389013004), value, StringTable.egs(-1389021109))
        End If
    End Sub


    Public Shared Function [GetPrimaryFolderPath]() As String
        'Check the path in the registry
        'if not exist then check in root path
        Dim strPath As String = [GetRegistryValue](StringTable.egs(-1389013169), String.Empty, StringTable.egs(-1389021109))
        ' Fallback order is the registry folder, then a folder under ScanUtilities.LogFolder, then
        ' the user's Personal folder. Each of the first two is used only if it exists.
        If Not IO.Directory.Exists(strPath) Then
            strPath = ScanUtilities.LogFolder & StringTable.egs(-1388881959)
            If IO.Directory.Exists(strPath) Then
                Return strPath
            Else
                Return System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
        Else
            Return strPath
        End If
    End Function

    Public Shared Sub [SetPrimaryFolderPath](ByVal value As String)
        ' The folder is stored only when the directory exists at the time of the call.
        If IO.Directory.Exists(value) Then
            [SetRegistryValue](StringTable.egs(-1389013169), value, StringTable.egs(-1389021109))
        End If
    End Sub


    Public Shared Function [GetSecondaryFolderPath]() As String
        Dim strPath As String = [GetRegistryValue](StringTable.egs(-1389013149), String.Empty, StringTable.egs(-1389021109))
        ' Unlike the primary folder, there is no LogFolder step: a missing folder goes straight to
        ' Personal.
        If Not IO.Directory.Exists(strPath) Then
            strPath = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Return strPath
        Else
            Return strPath
        End If
    End Function

    Public Shared Sub [SetSecondaryFolderPath](ByVal value As String)
        If IO.Directory.Exists(value) Then
            [SetRegistryValue](StringTable.egs(-1389013149), value, StringTable.egs(-1389021109))
        End If
    End Sub


    Public Shared Function [GetPrimaryText]() As String
        ' Text values get no existence check. A missing key or value yields String.Empty, and the
        ' setters write unconditionally.
        Return [GetRegistryValue](StringTable.egs(-1389013241), System.String.Empty, StringTable.egs(-1389021109))
    End Function

    Public Shared Sub [SetPrimaryText](ByVal value As String)
        [SetRegistryValue](StringTable.egs(-1389013241), value, StringTable.egs(-1389021109))
    End Sub

    Public Shared Function [GetSecondaryText]() As String
        Return [GetRegistryValue](StringTable.egs(-1389013193), System.String.Empty, StringTable.egs(-1389021109))
    End Function

    Public Shared Sub [SetSecondaryText](ByVal value As String)
        [SetRegistryValue](StringTable.egs(-1389013193), value, StringTable.egs(-1389021109))
    End Sub

    Public Shared Function [GetTertiaryText]() As String
        Return [GetRegistryValue](StringTable.egs(-1389013210), System.String.Empty, StringTable.egs(-1389021109))
    End Function

    Public Shared Sub [SetTertiaryText](ByVal value As String)
        [SetRegistryValue](StringTable.egs(-1389013210), value, StringTable.egs(-1389021109))
    End Sub

    Public Shared Function [GetAlternateText]() As String
        ' Alternate text is kept under its own subkey instead of the one shared by the other
        ' settings.
        Return [GetRegistryValue](StringTable.egs(-1389013281), System.String.Empty, StringTable.egs(-1389013298))
    End Function

    Public Shared Sub [SetAlternateText](ByVal value As String)
        [SetRegistryValue](StringTable.egs(-1389013281), value, StringTable.egs(-1389013298))
    End Sub
#End Region

#Region "General Functions"
    'Save the application setting
    Public Shared Sub [SetRegistryValue](ByVal key As String, ByVal value As String, ByVal subKey As String)
        ' Write access goes through CreateSubKey, which creates the key path if it is absent. The
        ' value is stored as a string.
        Dim regKey As Microsoft.Win32.RegistryKey = [OpenRegistryKey](True, subKey)
        regKey.SetValue(key, value)
        regKey.Close()
    End Sub

    'Read the information from registry
    Public Shared Function [GetRegistryValue](ByVal key As String, ByVal value As String, ByVal subKey As String) As String
        ' Read access uses OpenSubKey, which returns Nothing when the key does not exist; the
        ' caller's default is returned in that case.
        Dim regKey As Microsoft.Win32.RegistryKey = [OpenRegistryKey](False, subKey)
        If regKey Is Nothing Then
            Return value
        End If
        ' GetValue returns the default when the value name is absent. ToString turns non-string
        ' registry data into text.
        Dim returnValue As String = regKey.GetValue(key, value).ToString()
        regKey.Close()
        Return returnValue
    End Function

    'Open the key, creating it for write access
    Public Shared Function [OpenRegistryKey](ByVal writeAccess As Boolean, ByVal subKey As String) As Microsoft.Win32.RegistryKey
        ' Every key lives under HKEY_CURRENT_USER at a fixed base path. A non-empty subKey is
        ' appended after a separator string, while an empty one addresses the base key itself.
        Dim keyUrl As String = StringTable.egs(-1388839322)
        If subKey <> String.Empty Then
            keyUrl = keyUrl & StringTable.egs(-1388883183) & subKey
        End If
        If writeAccess Then
            Return Microsoft.Win32.Registry.CurrentUser.CreateSubKey(keyUrl)
        Else
            Return Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyUrl, False)
        End If

    End Function

#End Region

End Class
