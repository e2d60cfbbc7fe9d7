''' <summary>
''' Shows Caps, Num and Scroll labels 100 pixels apart and calls _Chk on each timer tick; the tests
''' expect label visibility to follow the lock keys.
''' </summary>
Public Class FormMain
    Inherits Form
    Friend _L_CapsStat As New Label With {.Text = "Caps", .Left = 0}
    Friend _L_NumStat As New Label With {.Text = "Num", .Left = 100}
    Friend _L_ScrStat As New Label With {.Text = "Scroll", .Left = 200}
    ''' <summary>
    ''' Enabled at construction, so ticks come every 200 ms once messages are pumped.
    ''' </summary>
    Friend WithEvents _Timer As New Timer With {.Interval = 200, .Enabled = True}

    Sub New()
        Controls.AddRange({_L_CapsStat, _L_NumStat, _L_ScrStat})
    End Sub

    Private Sub _Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _Timer.Tick
        _Chk()
    End Sub
End Class
