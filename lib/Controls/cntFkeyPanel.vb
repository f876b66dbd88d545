Namespace cntFkeyPanel
    ' ファンクションキー表示パネル(メッセージ行・プログレスバー・F1～F12 / Shift で F13～F24)
    Public Class cntFkeyPanel
        Inherits Panel

        ''' <summary>
        ''' intKey is the absolute key number 1 to 24, with the shifted row already added.
        ''' </summary>
        Public Event cntFkey_Down(ByVal intKey As Integer)
        ''' <summary>
        ''' Raised as a down/up pair around each press; blnDown is True when the press starts.
        ''' </summary>
        Public Event cntFkey_Mouse(ByVal blnDown As Boolean, ByVal intKey As Integer)

        ' 添字 1～24 が F1～F24、mcntFPintF_FUNC(0) はパネル全体の使用可否
        Public mcntFPintF_FUNC(24) As Boolean
        ''' <summary>
        ''' mcntFPstrL_NAME and mcntFPstrB_NAME are the first and second caption lines of each key,
        ''' indexed 1 to 24 like mcntFPintF_FUNC.
        ''' </summary>
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        ''' <summary>
        ''' The back colour is applied only while the key is enabled; the fore colour is always
        ''' applied.
        ''' </summary>
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        ''' <summary>
        ''' Shown only when cntsubFP_Disp(5) is called.
        ''' </summary>
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer     '(0) 最大値 (0 で非表示), (1) 現在値

        Private ReadOnly mlblMsg As New Label
        Private ReadOnly mpbrBar As New ProgressBar
        ''' <summary>
        ''' Index 0 is unused. Buttons 1 to 12 are screen positions, reused for both rows.
        ''' </summary>
        Private ReadOnly mbtnKey(12) As FkeyButton
        Private mintRow As Integer = 0          '0: F1～F12 表示中, 12: F13～F24 表示中
        Private mintMouseKey As Integer = 0     'マウスで押下中のキー番号

        Public Sub New()
            mlblMsg.AutoSize = False
            mlblMsg.BorderStyle = BorderStyle.Fixed3D
            mlblMsg.BackColor = Color.White
            mlblMsg.TextAlign = ContentAlignment.MiddleLeft
            mlblMsg.Font = New Font("ＭＳ ゴシック", 11.25!)
            Controls.Add(mlblMsg)
            mpbrBar.Visible = False
            Controls.Add(mpbrBar)
            For i As Integer = 1 To 12
                mbtnKey(i) = New FkeyButton(Me, i)
                Controls.Add(mbtnKey(i))
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                ' After init every key and the panel switch (0) are off. Callers must set
                ' mcntFPintF_FUNC(0) and each wanted key, then call cntsubFP_Disp(1) or (2).
                mcntFPintF_FUNC(i) = False
                ' Labels repeat F1 to F12 on both rows. The second row gets a trailing space, so
                ' key 13 reads "F1 ".
                mcntFPstrL_NAME(i) = If(i = 0, "", "F" & ((i - 1) Mod 12 + 1).ToString & If(i > 12, " ", ""))
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            mintRow = 0
            ' The arrays take effect on screen only through cntsubFP_Disp; changing a field alone
            ' shows nothing.
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ' 1: F1～F12, 2: F13～F24, 5: メッセージ, 6: プログレスバー
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    ' Mode 2 offsets by 12, so button i shows key i+12. This offset is also used
                    ' by key and mouse handling.
                    mintRow = If(intMode = 2, 12, 0)
                    For i As Integer = 1 To 12
                        Dim n As Integer = i + mintRow
                        With mbtnKey(i)
                            .Text = mcntFPstrL_NAME(n) & vbCrLf & mcntFPstrB_NAME(n)
                            .Enabled = fncKeyUse(n)
                            .BackColor = If(.Enabled, mcntFPcolBColor(n), SystemColors.Control)
                            .ForeColor = mcntFPcolFColor(n)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    If mcntFPintPbar(0) > 0 Then
                        mpbrBar.Maximum = mcntFPintPbar(0)
                        ' The current value is clamped into 0 to max. For example, max 100 with
                        ' current 150 shows 100.
                        mpbrBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mcntFPintPbar(0)))
                        mpbrBar.Visible = True
                    Else
                        mpbrBar.Visible = False
                    End If
                    ' Refresh repaints at once, so progress updates show during a long loop on the
                    ' UI thread.
                    mpbrBar.Refresh()
            End Select
        End Sub

        ' 表示中の段の n 番目(1～12)のキーにフォーカス
        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            ' Keys 13 to 24 map to the same button position as 1 to 12.
            Dim i As Integer = If(intKey > 12, intKey - 12, intKey)
            If i >= 1 AndAlso i <= 12 Then mbtnKey(i).Focus()
        End Sub

        ' キーボードからの F キー(1～24)。Shift 段表示中の 1～12 は 13～24 とする
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' With the shifted row showing, keyboard F3 becomes key 15. Numbers 13 to 24 pass
            ' unchanged.
            If intKey <= 12 Then intKey += mintRow
            ' Keys that are out of range or disabled are ignored without an event.
            If intKey >= 1 AndAlso intKey <= 24 AndAlso fncKeyUse(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

        Private Function fncKeyUse(ByVal n As Integer) As Boolean
            Return mcntFPintF_FUNC(0) AndAlso mcntFPintF_FUNC(n)
        End Function

        ''' <summary>
        ''' An up event is raised only when a down was recorded, and the record is cleared first.
        ''' Each down therefore gets exactly one up, and a second up call does nothing.
        ''' </summary>
        Private Sub subMouse(ByVal blnDown As Boolean, ByVal i As Integer)
            If blnDown Then
                mintMouseKey = i + mintRow
                RaiseEvent cntFkey_Mouse(True, mintMouseKey)
            ElseIf mintMouseKey > 0 Then
                Dim n As Integer = mintMouseKey
                mintMouseKey = 0
                RaiseEvent cntFkey_Mouse(False, n)
            End If
        End Sub

        Private Sub subClick(ByVal i As Integer)
            ' The key recorded at mouse-down is used, so a row switch between press and click
            ' still fires the key that was pressed.
            Dim n As Integer = If(mintMouseKey > 0, mintMouseKey, i + mintRow)
            If Not fncKeyUse(n) Then Exit Sub
            ' Keyboard activation has no mouse-down before it. A down event is sent here so
            ' listeners always see down, then cntFkey_Down, then up.
            If mintMouseKey = 0 Then subMouse(True, n - mintRow)    'Enter / Space での押下
            RaiseEvent cntFkey_Down(n)
            ' This closes the pair. The button's later OnMouseUp finds mintMouseKey at 0 and
            ' raises nothing.
            subMouse(False, i)
        End Sub

        ' 配置は Layout で(フォームの拡大縮小がボタンを縮尺した後にパネルに合わせる)
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            subLayout()
        End Sub

        ' 上段: メッセージ行(右端にプログレスバー)、下段: 4 個ずつ 3 組のキー
        Private Sub subLayout()
            ' Layout can run while the constructor is still adding buttons; button 12 is the last
            ' one created.
            If mbtnKey(12) Is Nothing Then Exit Sub
            Dim w As Integer = ClientSize.Width, h As Integer = ClientSize.Height
            ' The message row is at most 26 pixels high, or a third of the height if that is
            ' smaller.
            Dim hMsg As Integer = Math.Min(26, h \ 3)
            mpbrBar.SetBounds(w - w \ 4 - 2, 2, w \ 4, hMsg - 2)
            mlblMsg.SetBounds(2, 2, w - w \ 4 - 8, hMsg - 2)
            ' Width is split 12 ways after 2-pixel margins on each side and two 10-pixel gaps
            ' between the three groups. For w=1000 this gives (1000-24)\12 = 81.
            Dim bw As Integer = (w - 4 - 2 * 10) \ 12
            For i As Integer = 1 To 12
                ' (i-1)\4 adds 10 pixels per group. For i=5 and bw=81, x = 2+4*81+10 = 336.
                mbtnKey(i).SetBounds(2 + (i - 1) * bw + ((i - 1) \ 4) * 10, hMsg + 4, bw - 2, h - hMsg - 6)
            Next
        End Sub

        Private Class FkeyButton
            Inherits Button
            Private ReadOnly mPanel As cntFkeyPanel
            Private ReadOnly mintPos As Integer

            Public Sub New(ByVal objPanel As cntFkeyPanel, ByVal intPos As Integer)
                mPanel = objPanel
                mintPos = intPos
                ' Kept out of the tab order, so Enter and Tab navigation between inputs skips the
                ' keys.
                TabStop = False
                ' Needed for BackColor to show instead of the visual-style background.
                UseVisualStyleBackColor = False
                Font = New Font("ＭＳ ゴシック", 11.25!, FontStyle.Bold)
            End Sub

            ' 押下はフォーカス移動(入力チェック)より先に知らせる
            Protected Overrides Sub WndProc(ByRef m As Message)
                ' The panel is told of the press before the base handling, that is, before the
                ' button takes focus and the previously focused control validates. This happens
                ' only while the button is enabled.
                If (m.Msg = &H201 OrElse m.Msg = &H203) AndAlso Enabled Then mPanel.subMouse(True, mintPos)
                MyBase.WndProc(m)
            End Sub

            Protected Overrides Sub OnClick(ByVal e As EventArgs)
                MyBase.OnClick(e)
                ' OnClick runs for mouse clicks and for keyboard activation alike, and subClick
                ' tells the two apart.
                mPanel.subClick(mintPos)
            End Sub

            Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
                MyBase.OnMouseUp(e)
                mPanel.subMouse(False, mintPos)
            End Sub
        End Class
    End Class
End Namespace
