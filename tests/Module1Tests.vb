''' <summary>
''' Checks three behaviours: Main shows a window whose title ends with the version, the lock-key
''' labels track the keyboard once the timer has run, and _LogOut keeps only the latest error in
''' Err.log after a timestamp line.
''' </summary>
Public Class Module1Tests
    <Fact> Sub MainShowsTitledWindow()
        _FormMain = New FormMain
        Dim Title As String = Nothing
        AddHandler _FormMain.Shown, Sub()
                                        Title = _FormMain.Text
                                        _FormMain.Close()
                                    End Sub
        Main()
        Assert.EndsWith(" Ver 1.0.0", Title)
    End Sub

    <Fact> Sub LabelsFollowLockKeys()
        _FormMain = New FormMain
        _FormMain.Show()
        ' Pumping messages for one second lets the 200 ms timer tick several times before the
        ' label states are read.
        Dim T = Now.AddSeconds(1)
        Do While Now < T
            Application.DoEvents()
        Loop
        Assert.Equal(Control.IsKeyLocked(Keys.Capital), _Caps)
        Assert.Equal(_Caps, _FormMain._L_CapsStat.Visible)
        Assert.Equal(Control.IsKeyLocked(Keys.NumLock), _FormMain._L_NumStat.Visible)
        Assert.Equal(Control.IsKeyLocked(Keys.Scroll), _FormMain._L_ScrStat.Visible)
        _FormMain.Close()
    End Sub

    <Fact> Sub LogOutKeepsLatestErrorInShiftJis()
        _LogOut(New Exception("一つ目"))
        _LogOut(New Exception("二つ目"))
        ' Code page 932 is Shift-JIS, the encoding the log must use for the Japanese messages.
        Dim R As New IO.StreamReader("Err.log", Text.Encoding.GetEncoding(932), False)
        Assert.True(Math.Abs((CDate(R.ReadLine()) - Now).TotalMinutes) < 1)
        Dim Rest = R.ReadToEnd()
        R.Close()
        Assert.Contains("二つ目", Rest)
        Assert.DoesNotContain("一つ目", Rest)
    End Sub
End Class
