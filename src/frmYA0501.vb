' Opens modal sales-history lookups from the sales entry form. One dialog is for the product taken
' from the grid and one for the customer code typed in the form. Each dialog gets the shared
' database object, the key and the store settings, and is disposed once it closes. The form is
' then repainted. The private fields hold validation flags and the edge coordinates of the JAN and
' department grid columns.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.MultiRow
Imports clsCommDB
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Xml.Serialization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmYA0501
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added no components, so it is only disposed
        ' if it exists and disposal is explicit.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mrsMEISAI As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents grpPrint As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrint As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceipt As System.Windows.Forms.CheckBox

#Region "メンバー変数の定義"

    ''' <summary>ディフォルト保存場所</summary>
    Private Const C_FILE_MyXML As String = "\INI\YA0501_売上入力.xml"

    Private mblnChk_Cancel As Boolean      '検証キャンセル用
    Private mblnERR_On As Boolean          '入力チェックOK?
    Private mblnFlgUpKey As Boolean        'データセット後設定

    'Xmlデータクラス
    Private mXml画面定義 As XmlData


    Private mblnFlgMrsNG As Boolean ' データセット中にGOTフォーカスされてASP中にparse error(7)が発生する不具合回避

    Private mintMouseX As Integer                   ' 売上入力画面のマウス座標(X)保持用
    Private mintPosX1_mrsJAN As Integer             ' グリッドJANコード列の左端座標を保持する
    Private mintPosX2_mrsJAN As Integer             ' グリッドJANコード列の右端座標を保持する
    Private mintPosX1_mrsBUMON As Integer           ' グリッド部門コード列の左端座標を保持する
    Private mintPosX2_mrsBUMON As Integer           ' グリッド部門コード列の右端座標を保持する

#End Region

#Region "内部Sub(フォームロードから呼ばれるサブルーチン)"

    ''' <summary>
    ''' 商品売上履歴表示処理
    ''' </summary>
    Private Sub Sub商品売上履歴()

        ' This runs before the zero check, so it is called even when no product is selected.
        Me.CntFP.cntsubFP_Focus(7)

        ' A JAN code of zero means no product is selected, so no dialog opens and only focus
        ' returns to the grid.
        If glngMrsJAN <> 0 Then
            'Ｆ７商品売上履歴画面表示
            Dim frm履歴 As New frm商品売上履歴.mFrm商品売上履歴
            With frm履歴
                .CommDB = gobjCommDB

                .lngJAN = glngMrsJAN            'グリッドよりＪＡＮコード取得

                .intSyohnTenpoLock = gintSyohnTenpoLock
                .intSyoriTenpo = gintIni処理店舗
                ' With Option Strict Off, the store text is converted implicitly, so non-numeric
                ' text raises a conversion error here.
                .intMyTenpo = Me.txtTenpo.Text
            End With
            frm履歴.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
            frm履歴.Dispose()

            '再表示
            Me.Refresh()
        End If
        'フォーカスをグリッドへ移動
        Me.ActiveControl = Me.mrsMEISAI

    End Sub

    ''' <summary>
    ''' 顧客売上履歴表示処理(Ｆ８キー)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sub顧客売上履歴()

        Dim lngCCD As Long

        '顧客コードが入っていない場合、処理を行わない
        If Me.txt顧客.Text = vbNullString Then
            Exit Sub
        End If
        ' Implicit conversion turns "00123" into 123. Non-numeric text throws here, and "0" passes
        ' but is skipped below.
        lngCCD = Me.txt顧客.Text

        '売上履歴（顧客）画面呼び出し処理
        If lngCCD <> 0 Then

            Dim frm履歴 As New frm顧客売上履歴.mFrm顧客売上履歴
            With frm履歴
                .CommDB = gobjCommDB

                .lngCCD = lngCCD
                .intSyohnTenpoLock = gintSyohnTenpoLock
                .intSyoriTenpo = gintIni処理店舗
                .intMyTenpo = Me.txtTenpo.Text
            End With
            frm履歴.ShowDialog()
            frm履歴.Dispose()

            '再表示
            Me.Refresh()

        End If

    End Sub

#End Region

End Class
