Module MdlGeneral
    ''' <summary>
    ''' KeyPress filter. Backspace passes; anything other than 0-9 is swallowed.
    ''' </summary>
    Public Sub FWriteNumberOnly(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Without this line, digits could not be deleted by keyboard.
        If e.KeyChar = Microsoft.VisualBasic.ControlChars.Back Then Exit Sub
        If Microsoft.VisualBasic.AscW(e.KeyChar) < Microsoft.VisualBasic.AscW("0") Or Microsoft.VisualBasic.AscW(e.KeyChar) > Microsoft.VisualBasic.AscW("9") Then
            e.Handled = True
        End If
    End Sub

End Module
