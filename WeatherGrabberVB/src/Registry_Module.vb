' Reads, writes, copies and deletes keys and values under the current user's registry hive, with
' every path taken relative to HKEY_CURRENT_USER. Paths are split on backslashes: the last segment
' names a value or the subkey to act on, and the rest names its parent key. The value readers
' write the default back when a value or key is missing, so a first read also seeds the setting.
' CopyRegKey walks a key tree recursively, picking each subkey name through GetElement, and
' RegKeyRename deletes the source only after CopyRegKey reports success.
Option Explicit On 

Imports System.Management
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System

Module Registry_Module

    ''' <summary>
    ''' Opens the key read-only. A missing key makes OpenSubKey return Nothing, and the
    ''' NullReferenceException this causes is turned into a Nothing result.
    ''' </summary>
    Function GetRegValueList(ByVal tKey As String) As String()

        Dim RegKey As RegistryKey
        Dim RegSubKeys() As String

        RegKey = Registry.CurrentUser.OpenSubKey(tKey, False)

        Try
            RegSubKeys = RegKey.GetValueNames
        Catch ex As NullReferenceException
            Return Nothing
        End Try

        Return RegSubKeys

    End Function

    ''' <summary>
    ''' Example: "Software\App\New" splits into three parts. The loop joins all but the last into
    ''' "Software\App", and "New" is created under it. The parent must already exist, or regKey is
    ''' Nothing.
    ''' </summary>
    Function CreateRegHive(ByVal tPath As String)

        ' Break subkey out of key value
        Dim SubKeyName As String

        Dim tempstr() As String = Split(tPath, "\")
        Dim tDir As String

        For x = 0 To tempstr.Length - 2
            tDir &= tempstr(x)
            ' A separator is added only between segments, so the parent path gets no trailing
            ' backslash.
            If x <> tempstr.Length - 2 Then tDir &= "\"
        Next

        SubKeyName = tempstr(tempstr.Length - 1)

        ' Test for a value
        Dim regKey As RegistryKey = _
        Registry.CurrentUser.OpenSubKey(tDir, True)

        regKey.CreateSubKey(SubKeyName)

    End Function


    ''' <summary>
    ''' Returns the names of the key's direct subkeys, or Nothing when the key does not exist.
    ''' </summary>
    Function GetRegKeys(ByVal tKey As String) As String()

        Dim RegKey As RegistryKey
        Dim RegSubKey As RegistryKey
        Dim RegSubKeys() As String
        Dim x As Integer

        RegKey = Registry.CurrentUser.OpenSubKey(tKey, False)

        Try
            RegSubKeys = RegKey.GetSubKeyNames
        Catch ex As NullReferenceException
            Return Nothing
        End Try

        For x = 0 To RegKey.SubKeyCount - 1
            RegSubKey = Registry.CurrentUser.OpenSubKey("Software\TheDalbetix\hart.source deployment manager\Environments\" & RegSubKeys(x), False)
        Next

        Return RegSubKeys

    End Function

    ''' <summary>
    ''' Reads a named value from the program's fixed settings key. When the value is absent and a
    ''' default is given, the default is both returned and stored, and the key is created if needed.
    ''' An empty default means nothing is written.
    ''' </summary>
    Function GetRegValue(ByVal KeyName As String, ByVal DefaultValue As String)

        Dim regKey As RegistryKey = _
         Registry.CurrentUser

        Try
            regKey = regKey.OpenSubKey("Software\TELNEREL\WeatherGrabber")

            Dim ReValue As Object = regKey.GetValue(KeyName)

            ' The late-bound "=" comparison also treats a stored empty string as equal to Nothing,
            ' so such a value is replaced by the default.
            If ReValue = Nothing And DefaultValue <> "" Then
                ReValue = DefaultValue
                Dim newregkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True)
                Dim regkey2 As RegistryKey = newregkey.CreateSubKey("TELNEREL\WeatherGrabber")
                regkey2.SetValue(KeyName, DefaultValue)
            End If

            Return ReValue
        Catch ex As NullReferenceException
            If DefaultValue <> "" Then
                Dim newregkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True)
                Dim regkey2 As RegistryKey = newregkey.CreateSubKey("TELNEREL\WeatherGrabber")
                regkey2.SetValue(KeyName, DefaultValue)
                Return DefaultValue
            Else
                ' With the key missing and no default, there is no value.
                Return Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Splits the path the same way as CreateRegHive, then removes the last key together with its
    ''' whole subtree. Any failure, such as a missing parent or key, is caught, and its message is
    ''' returned as the result.
    ''' </summary>
    Function DelRegKey(ByVal KeyName As String)

        Try
            ' Break subkey out of key value
            Dim tempstr() As String = Split(KeyName, "\")
            Dim tDir As String

            For x = 0 To tempstr.Length - 2
                tDir &= tempstr(x)
                If x <> tempstr.Length - 2 Then tDir &= "\"
            Next

            KeyName = tempstr(tempstr.Length - 1)

            Dim regKey As RegistryKey = _
            Registry.CurrentUser

            regKey = regKey.OpenSubKey(tDir, True)

            regKey.DeleteSubKeyTree(KeyName)

        Catch ex As Exception

            Return ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Deletes one value from the fixed settings key. Errors, such as a missing value, come back as
    ''' message text.
    ''' </summary>
    Function DelRegValue(ByVal ValueName As String)

        Try
            Dim regKey As RegistryKey = Registry.CurrentUser


            regKey = regKey.OpenSubKey("Software\TELNEREL\WeatherGrabber", True)

            regKey.DeleteValue(ValueName)

        Catch ex As Exception

            Return ex.Message

        End Try


    End Function

    ''' <summary>
    ''' Example: "Software\App\Size" gives ValueName "Size" and KeyName "Software\App\". Left keeps
    ''' the trailing backslash.
    ''' </summary>
    Function GetValue(ByVal KeyPath As String, ByVal DefaultValue As String)


        Dim KeyPathSplit() As String = KeyPath.Split("\"c)

        Dim ValueName As String = KeyPathSplit(KeyPathSplit.Length - 1)
        Dim KeyName As String = Left(KeyPath, KeyPath.Length - ValueName.Length)

        Dim regKey As RegistryKey = _
         Registry.CurrentUser

        Try

            ' The prefix is stripped here and added back on the next line. A path with or without
            ' "Software\" therefore opens the same key.
            If KeyName.StartsWith("Software\") Then KeyName = FindAndReplace(KeyName, "Software\", "")
            regKey = regKey.OpenSubKey("Software\" & KeyName, True)

            Dim retVal As Object = regKey.GetValue(ValueName)


            ' A missing value gets the default written even when the default is empty. The catch
            ' below applies only when the key is missing.
            If retVal Is Nothing Then
                ' Set Default Value
                regKey.SetValue(ValueName, DefaultValue)
                Return DefaultValue
            Else
                Return retVal
            End If

        Catch ex As NullReferenceException
            If DefaultValue <> "" Then
                Dim newregkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True)
                Dim regkey2 As RegistryKey = newregkey.CreateSubKey(KeyName)
                regkey2.SetValue(ValueName, DefaultValue)
                Return DefaultValue
            Else
                Return Nothing

            End If
        End Try

    End Function

    ''' <summary>
    ''' Splits off the value name in the same way as GetValue. CreateSubKey opens the key, or
    ''' creates the whole chain if any part of it is missing.
    ''' </summary>
    Function SetRegValue(ByVal KeyPath As String, ByVal Value As Object)

        Dim KeyPathSplit() As String = KeyPath.Split("\"c)

        Dim ValueName As String = KeyPathSplit(KeyPathSplit.Length - 1)
        Dim KeyName As String = Left(KeyPath, KeyPath.Length - ValueName.Length)

        ' Example: "App\Size" and "Software\App\Size" both write the value Size under
        ' Software\App.
        If Not KeyName.StartsWith("Software\") Then KeyName = "Software\" & KeyName

        Dim regKey As RegistryKey = _
         Registry.CurrentUser.CreateSubKey(KeyName)

        ' The value is always stored as its string form, whatever its type.
        regKey.SetValue(ValueName, Value.ToString)

    End Function

    ''' <summary>
    ''' When CopyRegKey returns False because the source is missing, nothing is deleted. Otherwise
    ''' the last segment of KeyPath is removed as a subtree from its parent.
    ''' </summary>
    Function RegKeyRename(ByVal KeyPath As String, ByVal NewPath As String)

        If CopyRegKey(KeyPath, NewPath) = True Then

            Dim KeyPathSplit() As String = KeyPath.Split("\"c)

            Dim ValueName As String = KeyPathSplit(KeyPathSplit.Length - 1)
            Dim KeyName As String = Left(KeyPath, KeyPath.Length - ValueName.Length)

            Dim regkey As RegistryKey
            regkey = Registry.CurrentUser.OpenSubKey(KeyName, True)
            regkey.DeleteSubKeyTree(ValueName)

        End If

    End Function

    ''' <summary>
    ''' Returns False only when the source key does not exist, and returns True after copying. Each
    ''' child that has subkeys of its own is copied by a recursive call. A child without subkeys has
    ''' its values copied directly.
    ''' </summary>
    Function CopyRegKey(ByVal oKeyName As String, ByVal nKeyName As String) As Boolean

        Dim OldRegKey As RegistryKey
        Dim NewRegKey As RegistryKey
        Dim ElementName As String

        ' Open the old registry key.
        OldRegKey = Registry.CurrentUser.OpenSubKey(oKeyName, False)

        ' Be sure it's really there.
        If OldRegKey Is Nothing Then Return False

        ' Create the new (additional) registry tree.
        NewRegKey = Registry.CurrentUser.CreateSubKey(nKeyName)

        ' First we copy all of the name/value pairs
        ' stored in the old registry key into the
        ' new registry key.
        If OldRegKey.GetValueNames.Length - 1 >= 0 Then
            For Each ElementName In OldRegKey.GetValueNames

                ' Put the values into the new key or subkey.
                NewRegKey.SetValue(ElementName, OldRegKey.GetValue(ElementName))

            Next
        End If

        ' Now we loop through all of the subkeys, recursively
        ' copying subkeys and their name/value pairs.
        For x As Integer = 0 To OldRegKey.GetSubKeyNames.Length - 1

            ' Extract one subkey at a time.
            Dim tSubKeyName As String = GetElement(OldRegKey.GetSubKeyNames, x)

            ' Copy that subkey into the new location.
            NewRegKey.CreateSubKey(tSubKeyName)
            Dim NewRegSubKey As RegistryKey = NewRegKey.OpenSubKey(tSubKeyName, True)

            Dim OldSubKey As RegistryKey = OldRegKey.OpenSubKey(tSubKeyName)

            ' First we copy all of the name/value pairs
            ' stored in the old registry key into the
            ' new registry key.
            If OldSubKey.GetSubKeyNames.Length - 1 >= 0 Then
                ' Key Name properties carry the full "HKEY_CURRENT_USER\" root. Stripping it gives
                ' the relative paths that the recursive call expects.
                CopyRegKey(FindAndReplace(OldSubKey.Name, "HKEY_CURRENT_USER\", ""), FindAndReplace(NewRegSubKey.Name, "HKEY_CURRENT_USER\", ""))
            Else
                If OldSubKey.GetValueNames.Length - 1 >= 0 Then
                    For Each ElementName In OldSubKey.GetValueNames

                        ' Put the values into the new key or subkey.
                        NewRegSubKey.SetValue(ElementName, OldSubKey.GetValue(ElementName))

                    Next
                End If
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Without Strip, returns s(i). With Strip, returns the other elements joined together: for
    ''' {"a","b","c"} and i=1 the result is "ac". An i greater than the array length gives an empty
    ''' string.
    ''' </summary>
    Function GetElement(ByVal s() As String, ByVal i As Integer, Optional ByVal Strip As Boolean = False) As String
        If s.Length < i Then
            Return ""
        End If

        If Strip = False Then
            Return s(i)
        ElseIf Strip = True Then
            Dim tstr As String
            For x = 0 To s.Length - 1
                If x <> i Then
                    tstr &= s(x)
                End If
            Next
            Return tstr
        End If
    End Function

End Module
