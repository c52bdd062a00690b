' Reads and writes the application's integer and string settings as DWord and String values under
' one key in the current user's registry hive, and shows registry errors in a message box. It also
' keeps a documents folder path. Each read seeds a missing value with the caller's default, so the
' first read of a setting also creates it. Read failures are rethrown to the caller, while write
' failures are discarded.
Option Strict On

Imports Microsoft.Win32


Module RegistryHelper

    ''' <summary>
    ''' Both is 3, the sum of the other two values.
    ''' </summary>
    Friend Enum CommandTarget_enum
        ComputerCommand = 1
        CrabCommand = 2
        Both = 3
    End Enum

    Friend Enum v
        Demo
        Basic
        Standard
        Professional
    End Enum

    ' One key in two forms: the full name for GetValue/SetValue, and the subkey of HKEY_CURRENT_USER.
    Friend Const CompanyRegistryKey As String = "HKEY_CURRENT_USER\Software\Contoso Imaging\EXIFviewer"
    Friend Const CompanyHKEY_CURRENT_USER As String = "Software\Contoso Imaging\EXIFviewer"

    ''' <summary>
    ''' Starts as the user's Documents folder when the module is first used, and changes only
    ''' through SetDocumentsFolder.
    ''' </summary>
    Private gFolderPath As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments

    Friend Function ReadIntSetting(ByVal KeyName As String, ByVal val As Integer) As Integer
        Dim tmp As Integer = val


        Try
            ' GetValue returns Nothing when the key is missing and, given Nothing as the default,
            ' when the value is missing. In either case val is written and returned unchanged.
            If My.Computer.Registry.GetValue(CompanyRegistryKey, KeyName, Nothing) Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey(CompanyHKEY_CURRENT_USER)
                My.Computer.Registry.SetValue(CompanyRegistryKey, KeyName, val, RegistryValueKind.DWord)
            Else
                ' CType throws if the stored value cannot convert to Integer, and the Catch passes
                ' that on.
                tmp = CType(My.Computer.Registry.GetValue(CompanyRegistryKey, KeyName, val), Integer)
            End If


        Catch ex As System.Exception
            Throw (ex)

        End Try

        Return tmp
    End Function

    ''' <summary>
    ''' Any exception is discarded, so a failed write gives the caller no sign.
    ''' </summary>
    Friend Sub WriteIntSetting(ByVal KeyName As String, ByVal val As Integer)

        Try

            'open the specified key/subkey
            If My.Computer.Registry.GetValue(CompanyRegistryKey, KeyName, Nothing) Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey(CompanyHKEY_CURRENT_USER)
            End If

            My.Computer.Registry.SetValue(CompanyRegistryKey, KeyName, val, RegistryValueKind.DWord)

        Catch
        End Try

    End Sub

    Friend Function ReadStringSetting(ByVal KeyName As String, ByVal val As String) As String
        Dim tmp As String = val


        Try
            If My.Computer.Registry.GetValue(CompanyRegistryKey, KeyName, Nothing) Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey(CompanyHKEY_CURRENT_USER)
                My.Computer.Registry.SetValue(CompanyRegistryKey, KeyName, val, RegistryValueKind.String)
            Else
                tmp = CType(My.Computer.Registry.GetValue(CompanyRegistryKey, KeyName, CType(val, Object)), String)
            End If

        Catch ex As System.Exception
            Throw (ex)

        End Try
        ' Return value.
        Return tmp
    End Function

    Friend Sub WriteStringSetting(ByVal KeyName As String, ByVal val As String)

        Try

            'open the specified key/subkey
            If My.Computer.Registry.GetValue(CompanyRegistryKey, KeyName, Nothing) Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey(CompanyHKEY_CURRENT_USER)


            End If

            My.Computer.Registry.SetValue(CompanyRegistryKey, KeyName, val, RegistryValueKind.String)
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Any exception raised while building or showing the message escapes, because the Try has only
    ''' a Finally.
    ''' </summary>
    Friend Sub ShowError(ByVal KeyName As String, ByVal e As System.Exception)

        Try

            Dim msgText As String
            Dim caption As String

            msgText = "There has been an error while attempting to write to the Registry:" & _
                    vbCrLf & e.Message & vbCrLf & "Setting: " & KeyName & vbCrLf & "Exception Target:" & _
                   e.TargetSite.Name


            caption = "Registry Error"

            MessageBox.Show(msgText, caption, MessageBoxButtons.OK)
        Finally

        End Try

    End Sub


    Friend Function GetDocumentsFolder() As String

        Return gFolderPath

    End Function
    Friend Sub SetDocumentsFolder(ByVal folderPath As String)

        Try

            ' Keeps everything up to and including the last backslash, so C:\Photos\a.jpg gives
            ' C:\Photos\.
            Dim tmp = folderPath.Substring(0, folderPath.LastIndexOf("\") + 1)

            ' The comparison ignores case, so a path that differs only in letter case leaves the
            ' stored folder as it was.
            If tmp.ToUpper <> gFolderPath.ToUpper Then
                gFolderPath = tmp
            End If
        Catch ex As System.Exception
            Throw (ex)
        End Try

    End Sub


End Module
