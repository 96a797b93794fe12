Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FigureTests
    ''' <summary>
    ''' The same path is written under both LocalMachine and CurrentUser, and the finally block
    ''' removes both again.
    ''' </summary>
    Const Key As String = "software\SelmeTia\HDXmonitor"

    ' The colour processfigures gives a figure, with the thresholds getvalues has just read.
    Private Shared Function ColourOf(overlay As Small_Overlay, figure As Integer) As Color
        ' A new label for each call, so the colour read back can only come from this call.
        Dim lbl As New Label()
        overlay.processfigures(figure, lbl)
        Return lbl.ForeColor
    End Function

    <Fact>
    Public Sub ThresholdsComeFromUserKeyThenMachineKeyThenDefaults()
        Dim overlay As New Small_Overlay()
        Try
            ' Creating the key under LocalMachine needs write access to that hive, so the test
            ' must run with those rights.
            Using machine = Registry.LocalMachine.CreateSubKey(Key), user = Registry.CurrentUser.CreateSubKey(Key)
                machine.SetValue("redwarning", 1000)
                machine.SetValue("yellowwarning", 500)
                user.SetValue("redwarning", 100)
                user.SetValue("yellowwarning", 50)
            End Using
            overlay.getvalues()
            ' Each figure is one past the user values (101 > 100, 51 > 50), so red and yellow here
            ' show that the user values win over the machine's 1000 and 500.
            Assert.Equal(Color.Red, ColourOf(overlay, 101))
            Assert.Equal(Color.Yellow, ColourOf(overlay, 51))

            ' With the user key gone, getvalues has to fall back to the machine values, so only
            ' 1001 and 501 still reach red and yellow.
            Registry.CurrentUser.DeleteSubKeyTree(Key)
            overlay.getvalues()
            Assert.Equal(Color.Red, ColourOf(overlay, 1001))
            Assert.Equal(Color.Yellow, ColourOf(overlay, 501))

            Registry.LocalMachine.DeleteSubKeyTree(Key)
            overlay.getvalues()
            ' With both keys gone, the defaults apply: 300 itself stays white while 301 turns
            ' yellow, so a figure must exceed a threshold.
            Assert.Equal(Color.Red, ColourOf(overlay, 601))
            Assert.Equal(Color.Yellow, ColourOf(overlay, 301))
            Assert.Equal(Color.White, ColourOf(overlay, 300))
        Finally
            ' False keeps cleanup from throwing when the steps above have already deleted a key.
            Registry.CurrentUser.DeleteSubKeyTree(Key, False)
            Registry.LocalMachine.DeleteSubKeyTree(Key, False)
            overlay.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ConverterRoundsToWholeKilobytesAndReadsNegativeAsZero()
        Using overlay As New Small_Overlay()
            ' 1535 / 1024 is about 1.499, which rounds to 1.
            Assert.Equal("1", overlay.converter("1535"))
            Assert.Equal("0", overlay.converter("-2048"))
        End Using
    End Sub

    <Fact>
    Public Sub ProcessfiguresShowsKilobytesUpTo10000AndMegabytesAbove()
        Using overlay As New Small_Overlay(), lbl As New Label()
            overlay.processfigures(10000, lbl)
            Assert.Equal("10000 kb", lbl.Text)
            ' 15360 is 15 × 1024, shown as 15 mb, while 10000 is still shown as kb.
            overlay.processfigures(15360, lbl)
            Assert.Equal("15 mb", lbl.Text)
        End Using
    End Sub
End Class
