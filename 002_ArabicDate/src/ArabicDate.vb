' A Windows Forms user control that edits a date as three numeric text boxes for day, month and
' year inside a panel, in Hijri or Gregorian mode. Property setters write values into the boxes
' and into the strDay, strMonth and strYear fields. While the user types, the TextChanged handlers
' cap values and move focus forward. On leaving a box, the Validated handlers pad the value, cap
' it and fill defaults. The month and year validators both rerun the day validator, so the day is
' rechecked against the final month length. Required picks the filler for empty parts: "01" and
' the current year when on, "00" and "0000" when off.
Option Explicit On
Public Class ArabicDate

    ''' <summary>
    ''' Hijri is 0, the default value of the field, so a new control starts in Hijri mode until
    ''' DateType is set.
    ''' </summary>
    Enum HijriOrGerg As Byte
        Hijri = 0
        Gerg = 1
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' These fields hold the last stored day, month, year and text; TextChanged and Validated
    ''' handlers overwrite them from the boxes, so they follow what the user types.
    ''' </summary>
    Dim bolRequired As Boolean
    Dim bolReadOnly As Boolean
    Dim bolRestDate As Boolean
    Dim strDay As String
    Dim strMonth As String
    Dim strYear As String
    Dim strMyText As String
    Dim strDateType As HijriOrGerg
    Dim mEnterMoveNextControl As Boolean = False
    Public Property EnterMoveNextControl() As Boolean
        Get
            Return mEnterMoveNextControl
        End Get
        Set(ByVal Value As Boolean)
            mEnterMoveNextControl = Value
        End Set
    End Property

    ''' <summary>
    ''' Switching the calendar while Required is on replaces a stored year that is not exactly four
    ''' characters with the current year of the new calendar, then caps the day box at 30 for Hijri
    ''' or 31 for Gregorian. For example, day 31 becomes 30 when switching to Hijri.
    ''' </summary>
    Public Property DateType() As HijriOrGerg
        Get
            DateType = strDateType
        End Get
        Set(ByVal Value As HijriOrGerg)
            strDateType = Value
            If Required = True Then
                If MyYear <> "" Then
                    If MyYear.Length < 4 Or MyYear.Length > 4 Then
                        If DateType = HijriOrGerg.Hijri Then
                            Dim myCalendar As New System.Globalization.HijriCalendar
                            txtYear.Text = myCalendar.GetYear(Now).ToString()
                        Else
                            txtYear.Text = Now.Year.ToString()
                        End If
                    End If
                End If
                If DateType = HijriOrGerg.Hijri Then
                    If Val(txtDay.Text) > 30 Then
                        txtDay.Text = 30
                    Else
                        ' An in-range day box is overwritten with the stored day, not kept as
                        ' typed.
                        txtDay.Text = MyDay
                    End If
                Else
                    If Val(txtDay.Text) > 31 Then
                        txtDay.Text = 31
                    Else
                        txtDay.Text = MyDay
                    End If
                End If
            End If
        End Set

    End Property
    ''' <summary>
    ''' Turning Required off writes placeholders and only then clears the stored parts; the month
    ''' and year TextChanged handlers copy box text into strMonth and strYear, so clearing them
    ''' first would leave "00" and "0000" stored.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = bolRequired
        End Get
        Set(ByVal Value As Boolean)
            bolRequired = Value
            If Value = True Then
                txtDay.Text = MyDay
                txtManth.Text = MyMonth
                txtYear.Text = MyYear
            Else
                txtDay.Text = "00"
                txtManth.Text = "00"
                txtYear.Text = "0000"
                strDay = ""
                strMonth = ""
                strYear = ""
            End If
        End Set
    End Property
    Public Property MyDay() As String
        Get
            MyDay = strDay
        End Get
        Set(ByVal Value As String)
            ' strDay takes Value before the cap and padding, which change only the box, though the
            ' day TextChanged handler may still overwrite strDay in Gregorian mode.
            strDay = Value
            txtDay.Text = Value
            If Required = True Then
                If DateType = HijriOrGerg.Hijri Then
                    If Val(txtDay.Text) > 30 Then
                        txtDay.Text = 30
                    End If
                Else
                    If Val(txtDay.Text) > 31 Then
                        txtDay.Text = 31
                    End If
                End If
                If txtDay.Text.Length = 1 Then txtDay.Text = "0" & txtDay.Text
            End If
        End Set
    End Property
    Public Property MyMonth() As String
        Get
            MyMonth = strMonth
        End Get
        Set(ByVal Value As String)
            strMonth = Value
            ' Writing the box fires the month TextChanged handler, which caps at 12 and copies the
            ' box into strMonth, so setting "3" ends with both the box and strMonth at "03".
            txtManth.Text = Value
            If txtManth.Text.Length = 1 Then txtManth.Text = "0" & txtManth.Text
        End Set
    End Property
    Public Property MyYear() As String
        Get
            MyYear = strYear
        End Get
        Set(ByVal Value As String)
            strYear = Value
            txtYear.Text = Value
            ' A year that is not exactly four characters is not kept; the box gets the current
            ' year of the active calendar, and the year TextChanged handler copies that into
            ' strYear. Setting "45" in Gregorian mode stores the current Gregorian year.
            If MyYear <> "" Then
                If MyYear.Length < 4 Or MyYear.Length > 4 Then
                    If DateType = HijriOrGerg.Hijri Then
                        Dim myCalendar As New System.Globalization.HijriCalendar
                        txtYear.Text = myCalendar.GetYear(Now).ToString()
                    Else
                        txtYear.Text = Now.Year.ToString()
                    End If
                Else
                    strYear = Value
                    txtYear.Text = Value
                End If
            Else
                strYear = ""
                txtYear.Text = ""
            End If
        End Set
    End Property
    Public Property MyText() As String
        Get
            MyText = strMyText

        End Get
        Set(ByVal Value As String)
            strMyText = Value

            ' Parses by fixed positions in the yyyy/MM/dd layout that MyDate produces, without
            ' checking the separators: "1445/09/12" gives year 1445, month 09, day 12. A non-empty
            ' value shorter than ten characters makes Substring throw ArgumentOutOfRangeException.
            If MyText <> "" Then
                txtYear.Text = Value.Substring(0, 4)
                txtManth.Text = Value.Substring(5, 2)
                txtDay.Text = Value.Substring(8, 2)
            End If
        End Set
    End Property
    Public Property MyRestDate() As Boolean
        Get
            MyRestDate = bolRestDate
        End Get
        Set(ByVal Value As Boolean)
            bolRestDate = Value
            ' With Required on, the boxes are blanked; with it off, they show placeholders.
            ' Setting the flag to False changes no box.
            If bolRestDate = True And Required = True Then
                txtDay.Text = ""
                txtManth.Text = ""
                txtYear.Text = ""
            End If
            If bolRestDate = True And Required = False Then
                txtDay.Text = "00"
                txtManth.Text = "00"
                txtYear.Text = "0000"
            End If
        End Set
    End Property
    Public ReadOnly Property MyDate() As String
        Get
            ' Built from the box texts, not the stored fields, so it shows unvalidated typing; for
            ' example "1445/09/12".
            MyDate = txtYear.Text & "/" & txtManth.Text & "/" & txtDay.Text
        End Get
    End Property
    Public Property MyReadOnly() As Boolean

        Get
            MyReadOnly = bolReadOnly
        End Get

        Set(ByVal Value As Boolean)
            bolReadOnly = Value
            If Value = True Then
                txtDay.ReadOnly = True
                txtManth.ReadOnly = True
                txtYear.ReadOnly = True
                PanelDate.BackColor = SystemColors.Control
                txtDay.BackColor = SystemColors.Control
                txtManth.BackColor = SystemColors.Control
                txtYear.BackColor = SystemColors.Control
            Else

                txtDay.ReadOnly = False
                txtManth.ReadOnly = False
                txtYear.ReadOnly = False
                PanelDate.BackColor = SystemColors.Window
                PanelDate.BackColor = SystemColors.Window
                txtDay.BackColor = SystemColors.Window
                txtManth.BackColor = SystemColors.Window
                txtYear.BackColor = SystemColors.Window
            End If
        End Set
    End Property
    Private Sub ArabicDate_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The year box grows with the panel width beyond 96 pixels, starting from 28; a 120-pixel
        ' panel gives a 52-pixel year box.
        txtYear.Width = 28 + PanelDate.Width - 96
        ' Centres a 20-pixel row vertically, offset by 2; a 30-pixel panel puts each box at Top 7.
        txtDay.Top = 2 + (PanelDate.Height - 20) / 2
        txtManth.Top = 2 + (PanelDate.Height - 20) / 2
        txtYear.Top = 2 + (PanelDate.Height - 20) / 2
        Lab2.Top = 2 + (PanelDate.Height - 20) / 2
        Lab1.Top = 2 + (PanelDate.Height - 20) / 2
    End Sub

    Private Sub txtDay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDay.TextChanged


        ' Hijri mode caps at 30 for every month and does not update strDay here. Gregorian mode
        ' checks the month length only once both month and year are non-zero: with month 02 and
        ' year 2024, typing 31 becomes 29.
        If DateType = HijriOrGerg.Hijri Then
            If Val(txtDay.Text) > 30 Then
                txtDay.Text = 30
            End If
        Else
            If Val(txtManth.Text) <> 0 And Val(txtYear.Text) <> 0 Then
                Dim dys As Integer = DaysInMonth(Val(txtManth.Text), Val(txtYear.Text))
                If Val(txtDay.Text) > dys Then
                    ' Assigning the box re-enters this handler; the second pass finds the day in
                    ' range, so it stops.
                    txtDay.Text = dys
                    strDay = txtDay.Text
                Else
                    strDay = txtDay.Text
                End If
            End If
        End If
        ' Moves focus forward after two digits. The GotFocus handlers select all text, so typing
        ' in the next box replaces it.
        If txtDay.Text.Length = 2 Then txtManth.Focus()
    End Sub

    Private Sub txtDay_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDay.KeyPress
        ' Enter is swallowed so it is not inserted; FWriteNumberOnly then rejects any other
        ' non-digit except Backspace.
        If e.KeyChar = ControlChars.Cr Then e.Handled = True

        FWriteNumberOnly(sender, e)
        If mEnterMoveNextControl AndAlso e.KeyChar = ControlChars.Cr Then txtManth.Focus()


    End Sub

    Private Sub txtManth_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtManth.KeyPress
        If e.KeyChar = ControlChars.Cr Then e.Handled = True
        FWriteNumberOnly(sender, e)
        If mEnterMoveNextControl AndAlso e.KeyChar = ControlChars.Cr Then txtYear.Focus()

    End Sub
    Private Sub txtYear_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtYear.KeyPress
        If e.KeyChar = ControlChars.Cr Then e.Handled = True

        FWriteNumberOnly(sender, e)
        ' Year is the last box, so a simulated Tab moves focus to the next control in the form's
        ' tab order instead of a sibling box.
        If mEnterMoveNextControl AndAlso e.KeyChar = ControlChars.Cr Then SendKeys.Send("{TAB}")


    End Sub
    Private Sub txtDay_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDay.GotFocus
        ' Selecting all lets the next keystrokes overwrite the existing digits, after a click or
        ' after focus moves forward.
        txtDay.SelectAll()
    End Sub
    Private Sub txtYear_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYear.GotFocus
        txtYear.SelectAll()
    End Sub
    Private Sub txtManth_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManth.GotFocus
        txtManth.SelectAll()

    End Sub

    Private Sub txtManth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtManth.TextChanged
        ' Typing "15" gives "1" first, with no move, then "15", which is capped to 12 and moves
        ' focus to the year box.
        If Val(txtManth.Text) > 12 Then
            txtManth.Text = 12
        End If
        strMonth = txtManth.Text
        If txtManth.Text.Length = 2 Then txtYear.Focus()
    End Sub
    Private Sub txtManth_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManth.Validated
        ' Required decides what a zero month becomes: "01" when on, "00" when off. Both branches
        ' cap at 12 and pad one digit.
        If Required = True Then
            If Val(txtManth.Text) > 12 Then
                txtManth.Text = 12
            End If
            If Val(txtManth.Text) = 0 Then
                txtManth.Text = "01"
            End If
            If txtManth.Text.Length = 1 Then txtManth.Text = "0" & txtManth.Text
        Else
            If Val(txtManth.Text) > 12 Then
                txtManth.Text = 12
            End If
            If Val(txtManth.Text) = 0 Then
                txtManth.Text = "00"
            End If
            If txtManth.Text.Length = 1 Then txtManth.Text = "0" & txtManth.Text
        End If
        strMonth = txtManth.Text
        strMyText = MyDate
        ' Reruns the day validation so a day already typed is capped to the new month's length;
        ' the day handler does not use sender.
        txtDay_Validated(sender, e)
    End Sub
    ''' <summary>
    ''' Pads to two digits first, then caps. For Gregorian dates with month zero, the cap is 31.
    ''' Otherwise DaysInMonth sets the cap, so with month 02 and year 2021 a day of 30 becomes 28.
    ''' </summary>
    Private Sub txtDay_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDay.Validated
        ' Required only changes the filler for a zero day: "01" when on, "00" when off.
        If Required = True Then
            If txtDay.Text.Length = 1 Then txtDay.Text = "0" & txtDay.Text
            If DateType = HijriOrGerg.Hijri Then
                If Val(txtDay.Text) > 30 Then
                    txtDay.Text = 30
                End If
                If Val(txtDay.Text) = 0 Then
                    txtDay.Text = "01"
                End If
            Else
                If Val(txtManth.Text) = 0 Then
                    If Val(txtDay.Text) > 31 Then txtDay.Text = 31
                Else
                    Dim dys As Integer
                    ' If the year box is still zero, 0 counts as a leap year in DaysInMonth, so
                    ' February allows 29.
                    dys = DaysInMonth(Val(txtManth.Text), Val(txtYear.Text))
                    If Val(txtDay.Text) > dys Then
                        txtDay.Text = dys
                    Else
                        txtDay.Text = txtDay.Text
                    End If
                End If

                If Val(txtDay.Text) = 0 Then
                    txtDay.Text = "01"
                End If
            End If
        Else
            If txtDay.Text.Length = 1 Then txtDay.Text = "0" & txtDay.Text
            If DateType = HijriOrGerg.Hijri Then
                If Val(txtDay.Text) > 30 Then
                    txtDay.Text = 30
                End If
                If Val(txtDay.Text) = 0 Then
                    txtDay.Text = "00"
                End If
            Else
                If Val(txtManth.Text) = 0 Then
                    If Val(txtDay.Text) > 31 Then txtDay.Text = 31
                Else
                    Dim dys As Integer
                    dys = DaysInMonth(Val(txtManth.Text), Val(txtYear.Text))
                    If Val(txtDay.Text) > dys Then
                        txtDay.Text = dys
                    Else
                        txtDay.Text = txtDay.Text
                    End If
                End If

                If Val(txtDay.Text) = 0 Then
                    txtDay.Text = "00"
                End If
            End If
        End If
        ' Stores the checked day and refreshes the composed text from all three boxes.
        strDay = txtDay.Text
        strMyText = MyDate
    End Sub
    Private Sub txtYear_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYear.Validated
        ' With Required on, a zero year becomes the current year of the active calendar. With it
        ' off, a zero year becomes "0000", which passes the length check. In both branches, a year
        ' that is not four characters, such as "45", is replaced by the current year.
        If Required = True Then
            If Val(txtYear.Text) = 0 Then
                If DateType = HijriOrGerg.Hijri Then
                    Dim myCalendar As New System.Globalization.HijriCalendar
                    txtYear.Text = myCalendar.GetYear(Now).ToString()
                Else
                    txtYear.Text = Now.Year.ToString()
                End If
            End If
            If txtYear.Text.Length < 4 Or txtYear.Text.Length > 4 Then
                If DateType = HijriOrGerg.Hijri Then
                    Dim myCalendar As New System.Globalization.HijriCalendar
                    txtYear.Text = myCalendar.GetYear(Now).ToString()
                Else
                    txtYear.Text = Now.Year.ToString()
                End If
            End If
        Else
            If Val(txtYear.Text) = 0 Then
                txtYear.Text = "0000"
            End If
            If txtYear.Text.Length < 4 Or txtYear.Text.Length > 4 Then
                If DateType = HijriOrGerg.Hijri Then
                    Dim myCalendar As New System.Globalization.HijriCalendar
                    txtYear.Text = myCalendar.GetYear(Now).ToString()
                Else
                    txtYear.Text = Now.Year.ToString()
                End If
            End If
        End If
        strYear = txtYear.Text
        strMyText = MyDate
        ' The year changes February's length, so the day is checked again.
        txtDay_Validated(sender, e)

    End Sub
    ''' <summary>
    ''' The first time this handler fires, bolRequired is False and the boxes keep their text. It
    ''' then sets the flag, so every later child added resets the boxes to placeholders, and
    ''' Required reads True from then on.
    ''' </summary>
    Private Sub ArabicDate_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded
        If bolRequired = True Then
            txtDay.Text = "00"
            txtManth.Text = "00"
            txtYear.Text = "0000"
        End If
        bolRequired = True
    End Sub
    Private Sub txtYear_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtYear.TextChanged
        ' Keeps strYear in step with every keystroke; the year box has no auto-advance because it
        ' is last.
        strYear = txtYear.Text
    End Sub
    Private Sub ArabicDate_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' Children are switched and recoloured together so the whole control looks enabled, white,
        ' or disabled, grey.
        If Me.Enabled = True Then
            Me.BackColor = Color.White
            PanelDate.Enabled = True
            PanelDate.BackColor = Color.White
            txtDay.Enabled = True
            txtDay.BackColor = Color.White
            Lab1.Enabled = True
            Lab1.BackColor = Color.White
            txtManth.Enabled = True
            txtManth.BackColor = Color.White
            Lab2.Enabled = True
            Lab2.BackColor = Color.White
            txtYear.Enabled = True
            txtYear.BackColor = Color.White
        Else
            Me.BackColor = SystemColors.Control
            PanelDate.Enabled = False
            PanelDate.BackColor = SystemColors.Control
            txtDay.Enabled = False
            txtDay.BackColor = SystemColors.Control
            Lab1.Enabled = False
            Lab1.BackColor = SystemColors.Control
            txtManth.Enabled = False
            txtManth.BackColor = SystemColors.Control
            Lab2.Enabled = False
            Lab2.BackColor = SystemColors.Control
            txtYear.Enabled = False
            txtYear.BackColor = SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' Gregorian month lengths. February gets 29 when the year is divisible by 4, except centuries
    ''' not divisible by 400. A month outside 1-12 matches no case and returns 0.
    ''' </summary>
    Private Function DaysInMonth(ByVal Month As Integer, ByVal Year As Integer) As Integer
        Dim intDays As Integer
        Select Case Month
            Case 1, 3, 5, 7, 8, 10, 12
                intDays = 31
            Case 4, 6, 9, 11
                intDays = 30
            Case 2 'February always has the leap-year possibility
                ' The And and Or here are not short-circuit, so all the Mod tests run; 1900 gives
                ' 28, 2000 and 2024 give 29.
                If Year Mod 4 = 0 And (Year Mod 100 <> 0 Or Year Mod 400 = 0) Then
                    intDays = 29
                Else
                    intDays = 28
                End If
        End Select
        Return intDays

    End Function

    Private Sub PanelDate_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelDate.Paint

    End Sub
End Class
