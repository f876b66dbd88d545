Namespace NnsTextBox
    ' 入力チェック付きテキストボックス
    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            全角        '全角・半角とも入力可
            半角        '半角文字のみ
        End Enum
        Public Enum USE_MODE
            基本入力
            半角入力    '数値
            日付入力    'yyyymmdd / yyyy/mm/dd
        End Enum

        ''' <summary>
        ''' Code page 932 is Shift_JIS; its byte counts decide width here, since a character counted
        ''' as 1 byte is half-width (for example ｱ is 1 byte and ア is 2). NnsMaxByte and the 半角
        ''' checks use this encoding.
        ''' </summary>
        Private Shared ReadOnly mencSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        ' 全ボックス共通の離脱チェック許可(画面側がマウスでの終了・中止時に切る)
        Public Shared Property NnsExitCheckSh As Boolean = True

        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.全角
        Public Property NnsDecimal As Integer = 0
        Public Property NnsDefault As String = ""
        ''' <summary>
        ''' Set True by OnValidating when the exit check fails, and cleared by any text change. It
        ''' therefore tells whether the current text is the one that failed.
        ''' </summary>
        Public Property NnsErrValue As Boolean = False
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        ''' <summary>
        ''' Compared with the Shift_JIS byte count of the untrimmed Text, not with the character
        ''' count.
        ''' </summary>
        Public Property NnsMaxByte As Integer = 32767
        ''' <summary>
        ''' In date mode the yyyymmdd value is compared as a number, so the defaults 0 to 99999999
        ''' let any 8-digit date pass.
        ''' </summary>
        Public Property NnsMaxValue As Decimal = 99999999D
        Public Property NnsMinValue As Decimal = 0D
        Public Property NnsMode As USE_MODE = USE_MODE.基本入力
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = True
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean = True
        Public Property Nnsﾏｲﾅｽ As Boolean = False

        ''' <summary>
        ''' True only when focus arrived while a mouse button was held. The next mouse-up can then
        ''' restore the select-all that the click's caret placement would undo.
        ''' </summary>
        Private mblnMouseSel As Boolean

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then
                SelectAll()
                mblnMouseSel = (Control.MouseButtons <> MouseButtons.None)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            'クリックで入った時もキャレット位置でなく全選択にする
            If mblnMouseSel AndAlso SelectionLength = 0 Then SelectAll()
            mblnMouseSel = False
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' The Handled test lets a form-level KeyDown handler claim Enter first.
            ' SuppressKeyPress stops the Enter from reaching KeyPress. The Form (or the Parent
            ' when there is no form) moves forward among tab stops, into nested containers and
            ' wrapping at the end.
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Not e.Handled AndAlso Focused Then
                e.SuppressKeyPress = True
                Dim ctl As Control = FindForm()
                If ctl Is Nothing Then ctl = Parent
                If ctl IsNot Nothing Then ctl.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' Enter is always swallowed because KeyDown has already moved focus. Other control
            ' characters such as Backspace skip fncCharOK, so editing keys work in every mode.
            If e.KeyChar = ChrW(13) OrElse (Not Char.IsControl(e.KeyChar) AndAlso Not fncCharOK(e.KeyChar)) Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Private Function fncCharOK(ByVal c As Char) As Boolean
            ' A non-empty NnsOnlyChar replaces every mode rule: only the characters it lists are
            ' accepted.
            If NnsOnlyChar <> "" Then Return NnsOnlyChar.IndexOf(c) >= 0
            ' The character is judged against the text as it would be after replacing the current
            ' selection.
            Dim strRest As String = Text.Remove(SelectionStart, SelectionLength)
            Select Case NnsMode
                Case USE_MODE.半角入力
                    If c >= "0"c AndAlso c <= "9"c Then Return True
                    ' A minus is accepted only at position 0 and only once. With "-12" fully
                    ' selected, strRest is empty, so typing "-" again is allowed.
                    If c = "-"c Then Return Nnsﾏｲﾅｽ AndAlso SelectionStart = 0 AndAlso Not strRest.Contains("-")
                    ' NnsDecimal 0 blocks the decimal point entirely. Otherwise at most one point
                    ' is allowed; the digit count is checked on exit.
                    If c = "."c Then Return NnsDecimal > 0 AndAlso Not strRest.Contains(".")
                    Return False
                Case USE_MODE.日付入力
                    ' Only digits and slashes pass here; the shape of the date is checked in
                    ' fncExitCheck.
                    Return (c >= "0"c AndAlso c <= "9"c) OrElse c = "/"c
                Case Else
                    ' In 全角 mode anything goes; in 半角 mode only characters of 1 Shift_JIS byte are
                    ' accepted.
                    Return NnsCharMode = CHAR_MODE.全角 OrElse mencSJIS.GetByteCount(c.ToString) = 1
            End Select
        End Function

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            NnsErrValue = False
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            'Focus() での移動は LostFocus が Validating より先なので、空欄の既定値はここでも入れる
            If NnsExitCheck AndAlso NnsExitCheckSh AndAlso NnsDefault <> "" AndAlso Text.Trim = "" Then Text = NnsDefault
            MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            ' ReadOnly boxes are never checked, so they never block leaving.
            If NnsExitCheck AndAlso NnsExitCheckSh AndAlso Not Me.ReadOnly Then
                If fncExitCheck() Then
                    NnsErrValue = False
                Else
                    NnsErrValue = True
                    MessageBox.Show(If(NnsMsg = "", "入力の値が正しくありません", NnsMsg), "確認",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Cancelling keeps focus in this box. The text is selected so the user can
                    ' retype it at once.
                    SelectAll()
                    e.Cancel = True
                End If
            End If
            MyBase.OnValidating(e)
        End Sub

        ' 離脱時チェック: 空欄は既定値、範囲・日付・バイト数を見て、正しければ書式を付けて表示
        Private Function fncExitCheck() As Boolean
            ' The byte limit is applied to the raw text before trimming and before the default is
            ' filled in.
            If mencSJIS.GetByteCount(Text) > NnsMaxByte Then Return False
            Dim s As String = Text.Trim
            ' Blank text is judged as NnsDefault; with no default, blank is accepted and left
            ' unchanged.
            If s = "" Then s = NnsDefault
            If s = "" Then Return True
            Select Case NnsMode
                Case USE_MODE.半角入力
                    Dim d As Decimal
                    ' Commas are removed so a value shown earlier through a format such as "#,0"
                    ' passes again on re-entry.
                    s = s.Replace(",", "")
                    ' Only a sign and a decimal point are allowed, and the invariant culture makes
                    ' '.' the separator. Spaces inside the number or currency symbols fail.
                    If Not Decimal.TryParse(s, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint,
                                            System.Globalization.CultureInfo.InvariantCulture, d) Then Return False
                    ' The sign test and the range test are separate, so with Nnsﾏｲﾅｽ True but
                    ' NnsMinValue 0 a value of -5 still fails.
                    If (d < 0 AndAlso Not Nnsﾏｲﾅｽ) OrElse d < NnsMinValue OrElse d > NnsMaxValue Then Return False
                    ' This limits the digit count after the point. With NnsDecimal 2, 1.234 rounds
                    ' to 1.23 and fails, while 1.20 passes.
                    If Decimal.Round(d, NnsDecimal) <> d Then Return False
                    ' Writing Text raises OnTextChanged, which clears NnsErrValue again. With no
                    ' format, the comma-stripped text is shown.
                    Text = If(NnsFormat = "", s, Format(d, NnsFormat))
                Case USE_MODE.日付入力
                    Dim a() As String = s.Split("/"c)
                    ' Only a four-digit year with three parts is normalised. Month 1 and day 5 are
                    ' padded to give yyyy0105; anything else must already be 8 digits.
                    If a.Length = 3 AndAlso a(0).Length = 4 Then s = a(0) & a(1).PadLeft(2, "0"c) & a(2).PadLeft(2, "0"c)
                    Dim dt As Date
                    If Not Date.TryParseExact(s, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture,
                                              System.Globalization.DateTimeStyles.None, dt) Then Return False
                    ' The normalised yyyymmdd string is range-checked as a number, so NnsMinValue
                    ' and NnsMaxValue act as date bounds.
                    If CDec(s) < NnsMinValue OrElse CDec(s) > NnsMaxValue Then Return False
                    ' A format such as "0000/00/00" turns 12345678 into 1234/56/78 for display.
                    Text = If(NnsFormat = "", s, Format(CInt(s), NnsFormat))
                Case Else
                    ' In 半角 mode every character must be 1 byte, so the byte count must equal the
                    ' length.
                    If NnsCharMode = CHAR_MODE.半角 AndAlso mencSJIS.GetByteCount(s) <> s.Length Then Return False
                    ' Text is written only when the box was blank, which is when the default was
                    ' substituted.
                    If Text.Trim = "" Then Text = s
            End Select
            Return True
        End Function
    End Class
End Namespace
