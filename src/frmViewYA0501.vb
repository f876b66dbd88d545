''' <summary>
''' Shows one of two ActiveReports viewers as a print preview: Viewer1 holds the slip, and Viewer2
''' holds the receipt, which the Viewer1 button "領収証の表示" switches to. Only one viewer is visible at
''' a time. The constructor builds both toolbars from the last digit of gintPrintMode, and Load uses
''' the same digit to choose the first viewer shown. Function keys F1, F9 and F10 do the same as
''' toolbar buttons 444, 333 and 555. Printing runs through subPRINT_Go, which closes the form with
''' Yes; exiting closes it with Cancel.
''' </summary>
Public Class frmViewYA0501
    ''' <summary>
    ''' Index of the "checked" icon in Viewer1's toolbar image list. The "unchecked" icon is added
    ''' right after it, at this value + 1. It is only set when gintPrintMode Mod 10 &gt; 0 and stays
    ''' 0 otherwise.
    ''' </summary>
    Dim mintImageIndexChecked As Integer

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        With Me
            .StartPosition = FormStartPosition.CenterScreen
            .Text = ""
            .ControlBox = False
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            .KeyPreview = True

            .Viewer1.ReportViewer.Zoom = 0.88
            ' Index 4 is removed before index 2, so index 2 still points at the intended tool; the
            ' reverse order would shift it.
            .Viewer1.Toolbar.Tools.RemoveAt(4) '表示倍率 
            .Viewer1.Toolbar.Tools.RemoveAt(2) '直前のページ表示・直後のページ表示
            .Viewer2.ReportViewer.Zoom = 0.88
            .Viewer2.Toolbar.Tools.RemoveAt(4) '表示倍率 
            .Viewer2.Toolbar.Tools.RemoveAt(2) '直前のページ表示・直後のページ表示
            .Width = 1021
            .Height = 747
        End With

        Viewer1.Dock = DockStyle.Fill
        Viewer2.Dock = DockStyle.Fill
        Viewer2.Visible = False

        '印刷ボタン
        Dim ButtonP1 As New DataDynamics.ActiveReports.Toolbar.Button
        With ButtonP1
            .Caption = "F9 印刷"
            .ToolTip = "印刷"
            .ImageIndex = 1
            .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
            .Id = 333
        End With
        ' The same button instance goes into both toolbars. A click from either toolbar reaches
        ' Viewer1_ToolClick, which handles both viewers.
        Viewer1.Toolbar.Tools.Insert(20, ButtonP1)
        Viewer2.Toolbar.Tools.Insert(20, ButtonP1)
        ' Only the local reference is dropped; both toolbars still hold the button.
        ButtonP1 = Nothing

        '終了ボタン
        Dim ButtonE1 As New DataDynamics.ActiveReports.Toolbar.Button
        With ButtonE1
            .Caption = "F1 終了"
            .ToolTip = "終了"
            .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
            .Id = 444
        End With
        Viewer1.Toolbar.Tools.Insert(2, ButtonE1)
        Viewer2.Toolbar.Tools.Insert(2, ButtonE1)
        ButtonE1 = Nothing

        ' Any nonzero last digit adds the toggle and check buttons to Viewer1. For example, mode
        ' 12 gives digit 2: Viewer1 gets both buttons, Viewer2 gets no toggle below, and Load
        ' shows Viewer2 first.
        If gintPrintMode Mod 10 > 0 Then
            Dim ButtonP2 As New DataDynamics.ActiveReports.Toolbar.Button
            With ButtonP2
                .Caption = "F10 領収証の表示"
                .ToolTip = "領収証の表示"
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
                .Id = 555
            End With
            Viewer1.Toolbar.Tools.Insert(22, ButtonP2)
            Viewer1.Toolbar.Images.Images.Add(ImageList1.Images(0))
            ' The image was just appended, so Count - 1 is its index.
            mintImageIndexChecked = Viewer1.Toolbar.Images.Images.Count - 1
            '領収証同時印刷ボタン
            Dim ButtonP3 As New DataDynamics.ActiveReports.Toolbar.CheckButton
            With ButtonP3
                .Caption = "　領収証も同時に印刷する"
                .ToolTip = "領収証も同時に印刷する場合 "
                .ImageIndex = mintImageIndexChecked
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
                .Id = 666
                .CheckState = CheckState.Checked
            End With
            ' Added last so it stays the final tool. subPRINT_Go and the 666 handler find it by
            ' Count - 1, so nothing may be added to Viewer1's toolbar after it.
            Viewer1.Toolbar.Tools.Add(ButtonP3) '初期は同時印刷にチェックが入っているので
            ButtonP3 = Nothing
            ' The "unchecked" icon lands at mintImageIndexChecked + 1, which the 666 handler steps
            ' to and from.
            Viewer1.Toolbar.Images.Images.Add(ImageList1.Images(1))
        End If

        If gintPrintMode Mod 10 = 1 Then
            Dim ButtonP2 As New DataDynamics.ActiveReports.Toolbar.Button
            With ButtonP2
                .Caption = "F10 伝 票 の表示"
                .ToolTip = "伝票の表示"
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
                .Id = 555
            End With
            Viewer2.Toolbar.Tools.Insert(22, ButtonP2)
            ButtonP2 = Nothing
        End If

    End Sub

    Private Sub frmViewYA0501_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Digit 2 opens on Viewer2, and every other digit opens on Viewer1.
        If gintPrintMode Mod 10 = 2 Then
            Viewer1.Visible = False
            Viewer2.Visible = True
        Else
            Viewer1.Visible = True
            Viewer2.Visible = False
        End If

    End Sub


    Private Sub frmViewYA0501_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.Refresh()

    End Sub

    '*********************************************************************************
    '処理概要/処理：キーダウン
    '
    '戻 Ｉ/Ｆ 
    '機能説明 
    '備  考   
    '*********************************************************************************
    Private Sub frmViewYA0501_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' KeyPreview, set in the constructor, lets the form see these keys before the viewers do.
        If e.KeyCode = Keys.F1 Then
            'キー操作でレポートビューワーボタン"終了"と同じ動作をさせるため↓
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F9 Then
            Call subPRINT_Go()
        ElseIf e.KeyCode = Keys.F10 Then
            ' F10 swaps the visible viewer whatever the print mode.
            If Viewer1.Visible Then
                Viewer1.Visible = False
                Viewer2.Visible = True
            Else
                Viewer1.Visible = True
                Viewer2.Visible = False
            End If
        End If

    End Sub
    '*********************************************************************************
    '処理概要/処理：プリンタ設定、印刷処理
    '
    '戻 Ｉ/Ｆ 
    '機能説明 
    '備  考   
    '*********************************************************************************
    Private Sub subPRINT_Go()

        Dim objDLG As New System.Windows.Forms.PrintDialog
        Me.Refresh()

        ' Whichever viewer is visible is the one printed and the one whose printer the dialog
        ' edits.
        Dim objDstViewer As DataDynamics.ActiveReports.Viewer.Viewer
        If Viewer1.Visible Then
            objDstViewer = Viewer1
        Else
            objDstViewer = Viewer2
        End If
        With objDLG
            '■2013/04/15 印刷時、プリンタの設定速度を優先すると、印刷が遅い
            .Document = objDstViewer.Document.Printer
            .AllowPrintToFile = False

            ' For a multi-page document the dialog opens with the full range preselected; for
            ' example, 3 pages gives 1 to 3.
            If objDstViewer.Document.Pages.Count > 1 Then
                .AllowSomePages = True
                .PrinterSettings.PrintRange = Printing. _
                        PrintRange.SomePages
                .PrinterSettings.FromPage = 1
                .PrinterSettings.ToPage = objDstViewer.Document.Pages.Count
            End If

        End With

        ' If the dialog is cancelled, nothing prints and the form stays open.
        If DialogResult.OK = objDLG.ShowDialog() Then
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            '             中止ダイアログの設定は反映されない(Ｃｒｙのバグ？仕様？回避)直接プリンターに送る
            '領収証同時印刷ボタン有効 かつ 同時印刷選択時に、両方出力
            '          Chgしていも、１回目選択状態に戻らないので注意
            objDstViewer.Document.Print(False, False, False)

            ' The receipt is also printed only when the slip viewer was printed and its last tool
            ' is the check button showing the checked icon. The state is read from ImageIndex, not
            ' from CheckState.
            If Viewer1.Visible Then
                If Viewer1.Toolbar.Tools(Viewer1.Toolbar.Tools.Count - 1).Caption = "　領収証も同時に印刷する" AndAlso _
                        Viewer1.Toolbar.Tools(Viewer1.Toolbar.Tools.Count - 1).ImageIndex = mintImageIndexChecked Then
                    '□CrystalやActiveReportにはこの設定をするとプリンタにフィットさせる仕様があるので
                    '印刷範囲が大きくなると設定を無効にする
                    Viewer2.Document.Printer.PrinterSettings = objDLG.PrinterSettings
                    ' The receipt prints all its pages, whatever range was chosen for the slips.
                    Viewer2.Document.Printer.PrinterSettings.PrintRange = Printing.PrintRange.AllPages
                    Viewer2.Document.Print(False, False, False)
                End If
            End If

            Me.Cursor = Cursors.Default
            objDLG = Nothing

            ' After a print, the system date and the next document sequence are fetched and
            ' logged. The sequence is formatted to eight digits, so 42 becomes "00000042".
            Call gobjCommDB.pfcGetSysdate()
            Call gobjCommDB.pfcGetRrinrSEQ_999()
            Call gobjCommDB.psbログ出力(gstrPGMID & ",売上伝票印字 ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & glngIni担当者.ToString)
            ' Yes tells the caller a print happened, unlike the Cancel returned by exit.
            Me.DialogResult = DialogResult.Yes
            Me.Close()

        End If

        ' This line is also reached when the dialog was cancelled.
        objDLG = Nothing

    End Sub
    '*********************************************************************************
    '処理概要/処理：Viewer1ツールクリック
    '
    '戻 Ｉ/Ｆ 
    '機能説明 
    '備  考   
    '*********************************************************************************
    Private Sub Viewer1_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles Viewer1.ToolClick, Viewer2.ToolClick

        '印刷ボタン
        If e.Tool.Id = 333 Then
            Call subPRINT_Go()

            '終了ボタン
        ElseIf e.Tool.Id = 444 Then
            'キー操作でレポートビューワーボタン"終了"と同じ動作をさせるため↓
            Me.DialogResult = DialogResult.Cancel
            Me.Close()

            '領収書・伝票印刷　表示切替 ボタン
        ElseIf e.Tool.Id = 555 Then
            ' This is the same swap as F10.
            If Viewer1.Visible Then
                Viewer1.Visible = False
                Viewer2.Visible = True
            Else
                Viewer1.Visible = True
                Viewer2.Visible = False
            End If
            '領収書・伝票印刷　同時印刷 印刷チェック ボタン
        ElseIf e.Tool.Id = 666 Then

            ' This assumes the last Viewer1 tool is the check button that the constructor added at
            ' the end.
            With Viewer1.Toolbar.Tools(Viewer1.Toolbar.Tools.Count - 1)
                ' The icon flips between the checked index and checked + 1, and this icon is the
                ' state that subPRINT_Go tests.
                If .ImageIndex = mintImageIndexChecked Then
                    '同時印刷 選択状態(Checked) → 非選択状態(Unchecked) イメージ変更
                    .ImageIndex += 1
                Else
                    '同時印刷 非選択状態(Unchecked) → 選択状態(Checked) イメージ変更
                    .ImageIndex -= 1
                End If
            End With
        End If

    End Sub

End Class
