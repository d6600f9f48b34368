' The example for 002_ArabicDate: one ArabicDate control, the control after it in the tab order,
' and a button that shows MyDate in a label.
Module Program
    Sub Main()
        Dim form As New Form With {.Text = "ArabicDate example", .ClientSize = New Size(240, 110)}
        Dim dateBox As New Global.ArabicDate.ArabicDate With {.EnterMoveNextControl = True, .Location = New Point(12, 12), .TabIndex = 0}
        Dim nextBox As New TextBox With {.Location = New Point(12, 44), .TabIndex = 1}
        Dim showButton As New Button With {.Text = "Show MyDate", .Location = New Point(130, 42), .Width = 96, .TabIndex = 2}
        Dim dateLabel As New Label With {.Location = New Point(12, 80), .AutoSize = True}
        AddHandler showButton.Click, Sub() dateLabel.Text = dateBox.MyDate
        form.Controls.AddRange(New Control() {dateBox, nextBox, showButton, dateLabel})
        Application.Run(form)
    End Sub
End Module
