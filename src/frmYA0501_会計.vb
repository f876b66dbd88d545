'************************************************************************************************
'*　フォーム名      ：frmYA0501_会計
'*　機能          　 ：会計(小計値引の変更と入金1行の入力)
'************************************************************************************************
Public Class frmYA0501_会計

    '呼出し元との受渡し(Yesの時だけ更新して返す)
    Public mdec売価計 As Decimal
    Public mdec消費税 As Decimal
    Public mdec伝票合計 As Decimal
    Public mdec小計値引 As Decimal

    '画面上の値
    Private mdec合計 As Decimal
    Private mdec値引 As Decimal
    Private mint支払区分 As Integer     '0:現金 1～:クレジット種別
    ''' <summary>
    ''' Instalment count. fnc支払区分反映 keeps it at 0 for cash and at 1 or more for credit.
    ''' </summary>
    Private mint回数 As Integer
    ''' <summary>
    ''' Amount tendered. sub支払区分表示 forces it equal to mdec合計 for credit, so the change shown is then
    ''' 0.
    ''' </summary>
    Private mdec預り As Decimal

    Private Sub frmYA0501_会計_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl売価計.Text = Format(mdec売価計, "#,###,##0")
        lbl消費税.Text = Format(mdec消費税, "#,###,##0")
        mdec値引 = mdec小計値引
        mdec合計 = mdec伝票合計
        txt小計値引.Text = Format(mdec値引, "#,###,##0")
        lbl伝票合計.Text = Format(mdec合計, "#,###,##0")
        mint支払区分 = 0
        mint回数 = 0
        ' Tendered starts at the total, so the first change shown is 0 and a cash sale can be
        ' confirmed without typing an amount.
        mdec預り = mdec合計
        sub支払区分表示()
    End Sub

    Private Sub frmYA0501_会計_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If TypeOf ActiveControl Is TextBox Then
                    ' SuppressKeyPress keeps the Enter from reaching the box. Focus moves on only
                    ' when the input was accepted, so a rejected value leaves the cursor where it
                    ' is for retyping.
                    e.SuppressKeyPress = True
                    If fnc反映(ActiveControl) Then SelectNextControl(ActiveControl, True, True, True, True)
                End If
            Case Keys.F12
                e.Handled = True
                sub確定()
        End Select
    End Sub

    Private Sub btn確定_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn確定.Click
        sub確定()
    End Sub

    Private Sub txt入力_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt小計値引.Validated, txt支払区分.Validated, txt回数.Validated, txt預り金額.Validated
        ' Validated fires when focus leaves any of the four boxes, so input is also taken in when
        ' the user clicks elsewhere. The result is ignored because a failed reflect has already
        ' restored the box.
        fnc反映(sender)
    End Sub

    '入力を値に取込む。正しくなければメッセージを出して元の値に戻し、False
    Private Function fnc反映(ByVal ctl As Object) As Boolean
        ' txt支払区分 and txt回数 both fall through to fnc支払区分反映, which reads the two boxes together.
        If ctl Is txt小計値引 Then Return fnc値引反映()
        If ctl Is txt預り金額 Then Return fnc預り反映()
        Return fnc支払区分反映()
    End Function

    '小計値引を変えると伝票合計 = 売価計 + 消費税 - 小計値引(画面と同じ)、預り金額も合計に戻す
    Private Function fnc値引反映() As Boolean
        Dim decW As Decimal
        ' Decimal.TryParse accepts thousands separators by default, so the "#,###,##0" text
        ' written back below parses again on the next call.
        Dim blnOK As Boolean = Decimal.TryParse(txt小計値引.Text, decW)
        If Not blnOK Then
            MessageBox.Show("小計値引額が正しくありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' Rounds to whole units with the system-master discount mode. For example, 100.6
            ' becomes 100 in mode 0 and 101 in mode 1 or 2.
            decW = fncRound(decW, 0, gint値引端数処理)
            ' Totals and the tendered amount are reset only when the discount really changes, so
            ' re-validating the same text keeps a tendered amount already typed. Example: 10000 +
            ' 1000 - 500 gives 合計 and 預り of 10500.
            If decW <> mdec値引 Then
                mdec値引 = decW
                mdec合計 = mdec売価計 + mdec消費税 - mdec値引
                mdec預り = mdec合計
            End If
        End If
        ' Rewriting the box from mdec値引 shows the rounded value on success and restores the
        ' previous value on failure.
        txt小計値引.Text = Format(mdec値引, "#,###,##0")
        lbl伝票合計.Text = Format(mdec合計, "#,###,##0")
        sub支払区分表示()
        Return blnOK
    End Function

    Private Function fnc支払区分反映() As Boolean
        Dim intK As Integer
        Dim intN As Integer
        Dim blnOK As Boolean = Integer.TryParse(txt支払区分.Text, intK) AndAlso 0 <= intK
        If Not blnOK Then
            MessageBox.Show("支払区分は 0:現金 または 1以上:クレジット種別 です。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' On bad input the previous kind is kept, and sub支払区分表示 below writes it back into the
            ' box.
            mint支払区分 = intK
        End If
        ' Cash forces 0 instalments. Credit takes a positive count from txt回数; otherwise it keeps
        ' the previous count if that is at least 1, else uses 1. So switching from 0 to 3 while 回数
        ' shows 0 gives 1.
        If mint支払区分 = 0 Then
            mint回数 = 0
        ElseIf Integer.TryParse(txt回数.Text, intN) AndAlso 0 < intN Then
            mint回数 = intN
        ElseIf mint回数 < 1 Then
            mint回数 = 1
        End If
        sub支払区分表示()
        Return blnOK
    End Function

    Private Function fnc預り反映() As Boolean
        Dim decW As Decimal
        Dim blnOK As Boolean = True
        ' Only cash reads the box. For credit the text is ignored, because sub支払区分表示 resets 預り to
        ' the total.
        If mint支払区分 = 0 Then
            blnOK = Decimal.TryParse(txt預り金額.Text, decW)
            If blnOK Then
                mdec預り = decW
            Else
                MessageBox.Show("預り金額が正しくありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
        sub支払区分表示()
        Return blnOK
    End Function

    'クレジットは伝票合計ちょうどを払うので預り金額は合計固定、回数を入力する
    Private Sub sub支払区分表示()
        Dim blnCredit As Boolean = (mint支払区分 <> 0)
        If blnCredit Then mdec預り = mdec合計
        txt支払区分.Text = mint支払区分.ToString
        lbl支払区分NM.Text = IIf(blnCredit, "クレジット", "現金")
        txt回数.Text = mint回数.ToString
        ' 回数 is editable only for credit. 預り金額 is editable only for cash and is skipped by Tab
        ' under credit.
        txt回数.ReadOnly = Not blnCredit
        txt預り金額.ReadOnly = blnCredit
        txt預り金額.TabStop = Not blnCredit
        txt預り金額.Text = Format(mdec預り, "#,###,##0")
        ' Change = tendered - total, so 11000 - 10500 shows 500. A cash shortfall shows as a
        ' negative figure until sub確定 rejects it.
        lbl釣銭.Text = Format(mdec預り - mdec合計, "#,###,##0")
    End Sub

    Private Sub sub確定()
        '入力中の欄を先に取込む(他の欄は離れた時に取込済み)
        If TypeOf ActiveControl Is TextBox AndAlso Not fnc反映(ActiveControl) Then Exit Sub
        ' All three steps are re-run in order, and AndAlso stops at the first failure. The boxes
        ' already hold accepted values, so the discount step normally finds no change and does not
        ' reset a typed tendered amount.
        If Not (fnc値引反映() AndAlso fnc支払区分反映() AndAlso fnc預り反映()) Then Exit Sub
        If mint支払区分 = 0 AndAlso mdec預り < mdec合計 Then
            MessageBox.Show("預り金額が伝票合計より少ないです。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txt預り金額.Focus()
            Exit Sub
        End If

        ' The payment record carries the slip total, the credit kind and the count; for cash the
        ' kind and count are both 0.
        Dim udt取引 As T_取引行 = Nothing
        udt取引.dec取引金額 = mdec合計          '入金額(お釣りを除く)
        udt取引.intCredit区分 = mint支払区分
        udt取引.intCredit回数 = mint回数

        ' The public fields change only after every check has passed, so any earlier Exit Sub
        ' leaves the caller's values as they were.
        mdec小計値引 = mdec値引
        mdec伝票合計 = mdec合計
        '合計レコード(1)は呼出し元が subAdd売上合計_区分0 で作る。取引レコードは2から
        ReDim gudtGoukei(1)
        '取引レコードのDKUBN: 現金はシステムマスタのFUNC12、クレジットは2
        subAdd売上合計(IIf(mint支払区分 = 0, gintFunc12, 2), udt取引)
        ' Setting DialogResult closes a modally shown form and signals the caller to use the
        ' updated fields and gudtGoukei.
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub frmYA0501_会計_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Owner = Nothing      ' 閉じたら親を外す（Mono のファイナライザ対策）
    End Sub

End Class
