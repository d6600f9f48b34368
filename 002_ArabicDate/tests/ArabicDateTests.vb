' Each test puts the control on a shown Form, followed by a TextBox in the tab order. Run under Xvfb.
Public Class ArabicDateTests
    Implements IDisposable

    ''' <summary>
    ''' Fields are built per instance, and xUnit makes a new instance for each test, so every test
    ''' starts with a fresh form, control and TextBox.
    ''' </summary>
    ReadOnly form As New Form
    ReadOnly ctl As New Global.ArabicDate.ArabicDate With {.EnterMoveNextControl = True, .TabIndex = 0}
    ReadOnly nextBox As New TextBox With {.Top = 40, .TabIndex = 1}

    Public Sub New()
        form.Controls.AddRange(New Control() {ctl, nextBox})
        ' The form is shown so the boxes get handles and can take focus and keystrokes.
        form.Show()
        ' Without a window manager, SendKeys reaches the window that holds the X input focus.
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' This gives the X input focus to the form's window so that SendKeys reaches it; the
        ' display is closed right away because only this call needs it.
        XSetInputFocus(display, form.Handle, 2, IntPtr.Zero)
        XCloseDisplay(display)
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XSetInputFocus Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ' Sends keys through a message loop, as a program does: DoEvents would leave out Tab.
    Private Sub Type(ByVal keys As String)
        ' Type runs a nested message loop for about 100 ms. The timer's Tick disposes the timer
        ' and ends the loop, so Type returns only after the queued keys have been processed.
        Dim loopContext As New ApplicationContext
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   timer.Dispose()
                                   loopContext.ExitThread()
                               End Sub
        ' The keys are queued before the loop starts, and the loop then delivers them.
        SendKeys.Send(keys)
        timer.Start()
        Application.Run(loopContext)
    End Sub

    ' Fills the boxes the way typing does, then leaves them.
    Private Function Leave(ByVal day As String, ByVal month As String, ByVal year As String) As String
        ' Setting Text directly skips key filtering. ValidateChildren then runs the control's
        ' leave-time checks, which pad and cap the values as the next test asserts.
        ctl.txtDay.Text = day
        ctl.txtManth.Text = month
        ctl.txtYear.Text = year
        ctl.ValidateChildren()
        Return ctl.MyDate
    End Function

    <Fact>
    Public Sub TypingTakesDigitsOnlyAndEnterMovesOn()
        ctl.txtDay.Focus()
        ' The "a" is dropped, so the day box holds "1". Typing "5" makes it "15", and focus then
        ' moves on to the month box.
        Type("1a")
        Assert.Equal("1", ctl.txtDay.Text)
        Type("5")
        Assert.True(ctl.txtManth.Focused)
        Type("{ENTER}")
        Assert.True(ctl.txtYear.Focused)
        Type("1444{ENTER}")
        Assert.True(nextBox.Focused)
        ' The month was left empty, and the result shows it as 01.
        Assert.Equal("1444/01/15", ctl.MyDate)

        Dim backspace As New KeyPressEventArgs(ChrW(8))
        ' Backspace must not be marked handled, so editing keys still reach the box.
        FWriteNumberOnly(Nothing, backspace)
        Assert.False(backspace.Handled)
    End Sub

    <Fact>
    Public Sub LeavingTheBoxesPadsAndCaps()
        Dim hijriYear As String = New System.Globalization.HijriCalendar().GetYear(Now).ToString()
        ' A two-digit year gives way to the current Hijri year, month 13 is capped to 12, and day
        ' 31 is capped to 30.
        Assert.Equal(hijriYear & "/12/30", Leave("31", "13", "14"))
        Assert.Equal("1444/01/01", Leave("0", "0", "1444"))
        ctl.DateType = Global.ArabicDate.ArabicDate.HijriOrGerg.Gerg
        ' In Gregorian mode, February 2021 has 28 days, so day 30 becomes 28.
        Assert.Equal("2021/02/28", Leave("30", "2", "2021"))
        ctl.Required = False
        ' With Required off, zero day and month stay as 00 instead of becoming 01.
        Assert.Equal("2021/00/00", Leave("0", "0", "2021"))
    End Sub

    <Fact>
    Public Sub PartsGiveMyDate()
        ctl.MyDay = "7"
        ctl.MyMonth = "3"
        ctl.MyYear = "1445"
        Assert.Equal("1445/03/07", ctl.MyDate)
    End Sub

    <Fact>
    Public Sub MyTextSetTwiceGivesTheSecondDate()
        ctl.MyText = "1440/01/15"
        ctl.MyText = "1444/09/29"
        Assert.Equal("1444/09/29", ctl.MyDate)
    End Sub

    <Fact>
    Public Sub DateTypeSetsTheYearAndTheDayLimit()
        ctl.DateType = Global.ArabicDate.ArabicDate.HijriOrGerg.Gerg
        ctl.txtDay.Text = "31"
        ' No validation runs here, so MyDate shows the raw text "20//31".
        ctl.txtYear.Text = "20"
        Assert.Equal("20//31", ctl.MyDate)
        ' Switching to Hijri replaces the year with the current Hijri year and caps day 31 to 30,
        ' while leaving the empty month empty.
        ctl.DateType = Global.ArabicDate.ArabicDate.HijriOrGerg.Hijri
        Assert.Equal(New System.Globalization.HijriCalendar().GetYear(Now).ToString() & "//30", ctl.MyDate)
    End Sub

    <Fact>
    Public Sub RequiredFalseShowsZeros()
        Assert.True(ctl.Required)
        ctl.MyText = "1444/09/29"
        ctl.Required = False
        ' With Required off, MyDate reads as zeros while MyDay is empty.
        Assert.Equal("0000/00/00", ctl.MyDate)
        Assert.Equal("", ctl.MyDay)
    End Sub

    <Fact>
    Public Sub MyRestDateEmptiesOrZeroes()
        ctl.MyText = "1444/09/29"
        ctl.MyRestDate = True
        ' Clearing a required date leaves the parts empty; the non-required case below gives
        ' zeros.
        Assert.Equal("//", ctl.MyDate)
        ctl.Required = False
        ctl.MyText = "1444/09/29"
        ctl.MyRestDate = True
        Assert.Equal("0000/00/00", ctl.MyDate)
    End Sub

    <Fact>
    Public Sub MyReadOnlySetsReadOnlyAndColours()
        ctl.MyReadOnly = True
        Assert.True(ctl.txtDay.ReadOnly AndAlso ctl.txtManth.ReadOnly AndAlso ctl.txtYear.ReadOnly)
        Assert.Equal(SystemColors.Control, ctl.PanelDate.BackColor)
        Assert.Equal(SystemColors.Control, ctl.txtYear.BackColor)
        ctl.MyReadOnly = False
        Assert.False(ctl.txtDay.ReadOnly OrElse ctl.txtManth.ReadOnly OrElse ctl.txtYear.ReadOnly)
        Assert.Equal(SystemColors.Window, ctl.txtYear.BackColor)
    End Sub

    <Fact>
    Public Sub EnabledSetsTheBoxesAndColours()
        ctl.Enabled = False
        Assert.False(ctl.txtDay.Enabled OrElse ctl.txtManth.Enabled OrElse ctl.txtYear.Enabled)
        Assert.Equal(SystemColors.Control, ctl.BackColor)
        Assert.Equal(SystemColors.Control, ctl.txtDay.BackColor)
        ctl.Enabled = True
        Assert.True(ctl.txtDay.Enabled AndAlso ctl.txtManth.Enabled AndAlso ctl.txtYear.Enabled)
        ' An enabled box goes back to Color.White, while the read-only test expects
        ' SystemColors.Window.
        Assert.Equal(Color.White, ctl.txtDay.BackColor)
    End Sub

    <Fact>
    Public Sub ResizeWidensTheYearAndCentresVertically()
        ctl.Size = New Size(120, 30)
        ' At 120 by 30, the year box is 52 wide and the boxes and the label sit at top 7.
        Assert.Equal(52, ctl.txtYear.Width)
        Assert.Equal(7, ctl.txtDay.Top)
        Assert.Equal(7, ctl.Lab1.Top)
    End Sub
End Class
