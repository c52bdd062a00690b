''' <summary>
''' Checks in the background whether a newer build than the running one exists and, if so, shows the
''' changelog entries the user has not yet installed in a browser page that fades in. The
''' constructor starts GetVersion on a worker thread at once. GetVersion downloads the changelog and
''' compares its first line with the running version through CompareVersions. It then either hands
''' the assembled HTML to SetHtmlText or calls Terminate, and both of those marshal onto the UI
''' thread. IsChecking is shared between the threads so that a close by the user stops a pending
''' display, and _pageLoaded tells Timer1_Tick to start the fade.
''' </summary>
Public Class frmGetVersion

    Private MyThread As System.Threading.Thread
    ''' <summary>
    ''' True while the worker may still show a page; Terminate clears it to cancel that display.
    ''' </summary>
    Private IsChecking As Boolean = False
    Dim NSec As Short
    ''' <summary>
    ''' Set by SetHtmlText and cleared by Timer1_Tick once the fade has finished.
    ''' </summary>
    Friend _pageLoaded As Boolean = False

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' The thread starts before the form has loaded, so every result that reaches the form goes
        ' through Invoke.
        MyThread = New System.Threading.Thread(AddressOf Me.GetVersion)
        IsChecking = True
        MyThread.Start()

    End Sub

    Private Sub frmVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The browser serves only as a display surface, so its menu, keyboard shortcuts and
        ' drag-and-drop are turned off.
        wbVersion.IsWebBrowserContextMenuEnabled = False
        wbVersion.WebBrowserShortcutsEnabled = False
        wbVersion.AllowWebBrowserDrop = False

    End Sub

    Private Sub Terminate()

        Try

            ' GetVersion runs on a background thread, so UI work is marshalled to the form's
            ' thread.
            If Me.InvokeRequired Then

                Dim d As New CloseAction(AddressOf Terminate)
                Me.Invoke(d)

            Else

                If IsChecking Then
                    NSec = 100
                    IsChecking = False
                End If

                Me.Close()

                ' Cleared after Close so that the application no longer reaches this form through
                ' AppState.
                AppState.CurrentVersionForm = Nothing

            End If

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try

    End Sub
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Terminate()
    End Sub

    Private Enum VersionComparison
        FIRST_SMALLER = 0
        SAME = 1
        FIRST_GREATER = 2
    End Enum

    Private Function CompareVersions(ByVal v_installed() As String, ByVal v_ver() As String) As VersionComparison

        Dim n As Short

        For n = 0 To 3
            If Val(v_installed(n)) > Val(v_ver(n)) Then Return VersionComparison.FIRST_GREATER
            If Val(v_installed(n)) < Val(v_ver(n)) Then Return VersionComparison.FIRST_SMALLER
        Next n

        Return VersionComparison.SAME

    End Function


    Private Sub SetHtmlText(ByVal txt As String)

        Try

            If Me.InvokeRequired Then
                Dim d As New DisplayContentAction(AddressOf SetHtmlText)
                Me.Invoke(d, New Object() {txt})
            Else
                wbVersion.DocumentText = txt
                wbVersion.Visible = True
                ' Raising this flag lets Timer1_Tick begin fading the form in.
                _pageLoaded = True
            End If

        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try

    End Sub

    Private Sub GetVersion()

        Dim v_installed() As String
        Dim v_readed As String = My.Application.Info.Version.ToString()
        Dim v_version() As String
        Dim rest As String = String.Empty
        Dim chgl_new As String
        Dim chgl As String = String.Empty
        Dim html_template As String = My.Resources.ChangeLog
        Dim FN As String = "ChangeLog.htm"

        Try
            ' With no network, or while the application is flagged offline, nothing is downloaded
            ' or shown.
            If Not My.Computer.Network.IsAvailable Then Exit Sub
            If Not AppState.IsOnline Then Exit Sub

            ' Waits at most 5000 ms, shows no progress UI and overwrites any earlier temp copy;
            ' the file is read into memory and deleted straight away.
            My.Computer.Network.DownloadFile(LicenseCheck.URL_TO_DOWNLOAD_CHANGELOG & FN, My.Computer.FileSystem.SpecialDirectories.Temp & "\ChgL_current.txt", LicenseCheck.USER_TO_CONNECT, LicenseCheck.PASS_TO_CONNECT, False, 5000, True)
            rest = My.Computer.FileSystem.ReadAllText(My.Computer.FileSystem.SpecialDirectories.Temp & "\ChgL_current.txt")
            My.Computer.FileSystem.DeleteFile(My.Computer.FileSystem.SpecialDirectories.Temp & "\ChgL_current.txt")

            ' IsChecking is False here when Terminate ran during the download, so no page is shown
            ' after the user closed the form.
            If Not IsChecking Then Exit Sub

            If Not rest = String.Empty Then

                AppState.IsOnline = True

                ' Every changelog line, the last one included, must end with CRLF; otherwise
                ' IndexOf returns -1, Remove throws and the catch closes the form.
                chgl_new = rest.Remove(rest.IndexOf(vbCrLf), rest.Length - rest.IndexOf(vbCrLf))
                rest = rest.Remove(0, rest.IndexOf(vbCrLf) + 2)

                v_installed = v_readed.Split(".")
                v_version = chgl_new.Split(".")

                ' A page is built only when the installed version is older than the newest one
                ' listed; otherwise the form is closed.
                If CompareVersions(v_installed, v_version) = VersionComparison.FIRST_SMALLER Then

                    While rest.Length <> 0

                        chgl_new = rest.Remove(rest.IndexOf(vbCrLf), rest.Length - rest.IndexOf(vbCrLf))
                        rest = rest.Remove(0, rest.IndexOf(vbCrLf) + 2)

                        ' Empty lines become "[" and are skipped, so indexing the first character
                        ' never fails on an empty string.
                        If chgl_new = String.Empty Then
                            chgl_new = "[]"
                        End If

                        Select Case chgl_new(0)
                            Case "("

                                Dim NewV_ As String = chgl_new.Substring(1, chgl_new.IndexOf(")") - 1)
                                Dim v_version_ As String() = NewV_.Split(".")
                                ' Headings newer than the installed version are passed over while
                                ' their lines keep accumulating; the first heading at or below the
                                ' installed version ends the list and displays it.
                                Select Case CompareVersions(v_installed, v_version_)
                                    Case VersionComparison.FIRST_SMALLER
                                        Continue While
                                    Case VersionComparison.FIRST_GREATER, VersionComparison.SAME

                                        html_template = html_template.Replace("_DATE__", chgl)
                                        SetHtmlText(html_template)
                                        Exit While

                                End Select

                            Case "["

                                Continue While

                            Case Else

                                ' Plain lines are collected and later replace the "_DATE__"
                                ' placeholder in the template.
                                chgl &= chgl_new & vbCrLf

                        End Select

                    End While

                Else

                    Terminate()

                End If

            End If

            IsChecking = False

        Catch ex As Exception

            ' Error text goes to the console only on the first run; in every case the form is then
            ' closed.
            If AppState.IsFirstRun Then
                Console.WriteLine("Error in GetVersion: " & ex.Message)
            End If

            IsChecking = False

            Terminate()

        End Try

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Static, so the count survives between ticks; Opacity reaches 1 after 25 ticks, e.g. 0.4
        ' at tick 10, when the interval drops to 25 ms.
        Static nOpa As Short = 0

        ' The flag is read through the form instance registered in AppState.CurrentVersionForm.
        If AppState.CurrentVersionForm._pageLoaded Then

            nOpa = nOpa + 1

            If nOpa = 10 Then
                Timer1.Interval = 25
            End If

            AppState.CurrentVersionForm.Opacity = (nOpa / 25)

            If nOpa = 25 Then
                ' Resetting stops the fade until another page loads.
                nOpa = 0
                AppState.CurrentVersionForm._pageLoaded = False
            End If

        End If

    End Sub
End Class
