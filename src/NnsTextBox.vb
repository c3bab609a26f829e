Namespace NnsTextBox

    ''' <summary>
    ''' The suite's input box: filters what may be typed by NnsMode and checks the value when
    ''' the box is left (range, date) while NnsExitCheck and NnsExitCheckSh are set.
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        Public Enum USE_MODE
            ANY
            NUMERIC_ONLY
            DATE_ONLY
        End Enum

        Public Enum CHAR_MODE
            NORMAL
        End Enum

        ''' <summary>Turns the exit check of every box off, e.g. while a function key is pressed.</summary>
        Public Shared NnsExitCheckSh As Boolean = True

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        ''' <summary>
        ''' Printable keys go through the NnsMode filter and then the byte limit; control keys such
        ''' as Backspace pass untouched, except Enter, whose carriage return is kept out of the text
        ''' and acted on in OnKeyDown.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                Select Case NnsMode
                    Case USE_MODE.NUMERIC_ONLY
                        ' The minus sign and the point are accepted anywhere and any number of
                        ' times; a malformed result such as "1-2" is caught only by
                        ' Decimal.TryParse in fncExitCheck.
                        e.Handled = Not (Char.IsDigit(e.KeyChar) Or (Nnsﾏｲﾅｽ And e.KeyChar = "-"c) Or (0 < NnsDecimal And e.KeyChar = "."c))
                    Case USE_MODE.DATE_ONLY
                        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "/"c)
                End Select
                ' The limit is tested on the text as it would be after the key replaces the
                ' selection, counted in Shift_JIS bytes: with NnsMaxByte 4 and "ab" in the box, a
                ' full-width character makes 4 bytes and is accepted, while a second one makes 6
                ' and is refused.
                Dim strNew As String = Text.Remove(SelectionStart, SelectionLength) & e.KeyChar
                If NnsMaxByte < Encoding.GetEncoding("shift_jis").GetByteCount(strNew) Then e.Handled = True
            ElseIf e.KeyChar = vbCr Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' fncExitCheck runs on every Enter, even when NnsNextFocus is False, so the default
            ' and the date format are applied; focus moves on, wrapping past the last control,
            ' only when the check passes.
            If e.KeyCode = Keys.Enter AndAlso fncExitCheck() AndAlso NnsNextFocus Then
                FindForm().SelectNextControl(Me, True, True, True, True)
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            ' Cancelling Validating keeps the focus in the box until its value passes.
            If Not fncExitCheck() Then e.Cancel = True
            MyBase.OnValidating(e)
        End Sub

        ''' <summary>Fills NnsDefault into an empty box and checks the value. False keeps the focus.</summary>
        Private Function fncExitCheck() As Boolean
            ' The default is filled in before the switches are tested, so an empty box receives
            ' NnsDefault even while checks are off.
            If Text = "" Then Text = NnsDefault
            If Not (NnsExitCheck And NnsExitCheckSh) Then Return True
            NnsErrValue = False
            ' An empty box with no default passes, as does any text in ANY mode.
            If Text = "" Or NnsMode = USE_MODE.ANY Then Return True

            Dim blnOK As Boolean
            Dim decValue As Decimal
            If NnsMode = USE_MODE.DATE_ONLY Then
                ' An eight-digit entry gets slashes after its fourth and sixth digits; any other
                ' text goes to IsDate as typed.
                Dim strDate As String = If(Text Like "########", Format$(CLng(Text), "0000/00/00"), Text)
                blnOK = IsDate(strDate)
                ' A valid date is rewritten as yyyy/MM/dd, so a one-digit month or day gains a
                ' leading zero.
                If blnOK Then Text = CDate(strDate).ToString("yyyy/MM/dd")
            Else
                ' NnsMinValue and NnsMaxValue both start at 0, so unless a caller sets them only
                ' zero passes; with 1 and 99, "100" fails.
                blnOK = Decimal.TryParse(Text, decValue) AndAlso NnsMinValue <= decValue AndAlso decValue <= NnsMaxValue
            End If

            If Not blnOK Then
                ' NnsErrValue stays True for callers to read until the next checked run clears it.
                NnsErrValue = True
                If NnsMsg <> "" Then MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SelectAll()
            End If
            Return blnOK
        End Function
    End Class

End Namespace
