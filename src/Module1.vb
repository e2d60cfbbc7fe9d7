''' <summary>
''' Entry point for the application: Main sets the shared main form's title from the assembly
''' version and runs its message loop, logging any exception that escapes. _Chk reads the lock-key
''' states, shows or hides the form's status labels to match, and keeps the Caps Lock state in
''' _Caps. _LogOut sends an exception to debug output and to Err.log. The module also declares a
''' native entry point from the AquesTalkDa library.
''' </summary>
Module Module1
    ''' <summary>
    ''' Created once when the module initializes and shared by Main and _Chk.
    ''' </summary>
    Public _FormMain As New FormMain
    ''' <summary>
    ''' Written only by _Chk, so it reflects Caps Lock as of the last check.
    ''' </summary>
    Public _Caps As Boolean

    <System.Runtime.InteropServices.DllImportAttribute("AquesTalkDa", EntryPoint:="AquesTalkDa_PlaySync", _
        CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, _
        ExactSpelling:=True)> _
    Public Function AquesTalkDa_PlaySync(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef VoiceData As String, ByVal Speed As Integer) As Integer
    End Function

    Sub Main()
        Try
            Dim _Ver As Version
            _Ver = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Dim _Str As String
            _Str = "OzanariKeyboardMouse Ver " & _Ver.ToString
            _Str = _Str.Substring(0, _Str.Length - 2) 'Rev表示しない。
            _FormMain.Text = _Str

            ' Blocks until the form closes, and then Main returns.
            Application.Run(_FormMain) ' これでメッセージループが開始する
        Catch ex As Exception
            _LogOut(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Touches form labels, so call it on the UI thread.
    ''' </summary>
    Sub _Chk()
        ' Each label is visible exactly while its lock key is on.
        If Control.IsKeyLocked(Keys.Capital) = True Then
            _Caps = True
            _FormMain._L_CapsStat.Visible = True
        Else
            _Caps = False
            _FormMain._L_CapsStat.Visible = False
        End If
        If Control.IsKeyLocked(Keys.NumLock) = True Then
            _FormMain._L_NumStat.Visible = True
        Else
            _FormMain._L_NumStat.Visible = False
        End If
        If Control.IsKeyLocked(Keys.Scroll) = True Then
            _FormMain._L_ScrStat.Visible = True
        Else
            _FormMain._L_ScrStat.Visible = False
        End If
    End Sub

    Sub _LogOut(ByVal _OutEx As Exception)
        Try
            Debug.WriteLine(_OutEx.ToString)
            ' False overwrites the file, so Err.log holds only the latest error; 932 is Shift-JIS,
            ' and the relative path follows the current directory.
            Dim _W As New IO.StreamWriter("Err.log", False, System.Text.Encoding.GetEncoding(932))
            _W.WriteLine(Now.ToString)
            _W.WriteLine(_OutEx.ToString)
            _W.Close()
        Catch ex As Exception
            ' A failure while logging is only written to debug output, so _LogOut does not throw.
            Debug.WriteLine(ex.ToString)
        End Try
    End Sub
End Module
