''' <summary>Opens frmYA0501 as the program does and signs in through the staff search.</summary>
Public Module App
    Private mForm As frmYA0501

    Public Function Open() As frmYA0501
        If mForm IsNot Nothing AndAlso Eval(Function() Not mForm.IsDisposed) Then Return mForm
        Post(Sub()
                 mForm = New frmYA0501
                 mForm.Show()
             End Sub)
        WaitFor(Function() mForm IsNot Nothing AndAlso (TypeOf TopForm() Is frmMs_Get.frmMs_Get OrElse
                    (TopForm() Is mForm AndAlso Val(mForm.CntHP.mcntHP_NAME(8)) > 0 AndAlso mForm.pnlKey.Enabled)), "start", 60)
        If TypeOf ActiveForm() Is frmMs_Get.frmMs_Get Then
            WaitForm(Of frmMs_Get.frmMs_Get)()
            Press("Return")                                  'the first staff (1, no password)
            WaitFor(Function() TopForm() Is mForm AndAlso mForm.pnlKey.Enabled, "sign-in", 30)
        End If
        Return mForm
    End Function

    ''' <summary>Closes the form with F1, changes the common settings and starts it again.</summary>
    Public Function Reopen(ByVal change As Action(Of clsCommDB.clsXml初期設定)) As frmYA0501
        Dim frm = Cleared()
        CollectClosedDialogs()
        Press("F1")
        WaitFor(Function() frm.IsDisposed, "close")
        Dim objCommDB As New clsCommDB.mclsCommDB           'the settings file, as edited before a start
        change(objCommDB.Xml初期設定)
        objCommDB.psb共通終了()
        objCommDB.mcnnMate.Close()
        modYA0501.gobjCommDB = Nothing
        Return Open()
    End Function

    ' Dialogs the form left behind are finalized while their owner still stands (Mono's form
    ' finalizer fails on a disposed owner).
    Public Sub CollectClosedDialogs()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>F3 and F6: a clear screen in 新規.</summary>
    Public Function Cleared() As frmYA0501
        Open()
        For i As Integer = 1 To 3                           'a dialog a failed test left open
            If ActiveForm() Is mForm Then Exit For
            Press("Escape")
        Next
        Post(Sub()                                          'the clerk clicks into the form (Mono gives no focus back after some dialogs)
                 If mForm.mrsMEISAI.CanFocus Then mForm.mrsMEISAI.Focus() Else mForm.SelectNextControl(Nothing, True, True, True, True)
             End Sub)
        Threading.Thread.Sleep(300)
        Press("F3")                                         'F3 clears and enables F6, which a loaded slip disables
        For i As Integer = 1 To 3                           'a check the clear set off
            If ActiveForm() Is mForm Then Exit For
            Press("Return")
        Next
        Press("F6")
        WaitFor(Function() mForm.mrsMEISAI.MaxMRows = 0 AndAlso modYA0501.genmMode = modYA0501.処理Mode.新規, "cleared")
        Return mForm
    End Function
End Module

Public Module Slip
    ''' <summary>F3 F6, header (store 1, customer, staff 1), Enter on the empty slip number: the next number is taken.</summary>
    Public Function Begin(Optional ByVal strKyaku As String = "0") As Integer
        Dim frm = App.Cleared()
        Run(Sub()
                frm.txt顧客.Text = strKyaku
                frm.txtTenpo.Text = "1"
                frm.txtTanto.Text = "1"
                frm.txtDenp.Text = ""
                frm.txtDenp.Focus()
            End Sub)
        Press("Return")
        WaitFor(Function() frm.mrsMEISAI.MaxMRows = 1, "first grid row")
        Return CInt(Eval(Function() frm.txtDenp.Text))
    End Function

    ''' <summary>Types a JAN and a quantity into the last ("*") row, as a clerk does.</summary>
    Public Sub AddLine(ByVal strJAN As String, ByVal strKOSU As String)
        Dim frm = App.Open()
        Dim rows As Integer = Eval(Function() frm.mrsMEISAI.MaxMRows)
        Type(strJAN)
        Press("Return")
        WaitFor(Function() frm.mrsMEISAI.MaxMRows = rows + 1 AndAlso frm.mrsMEISAI.ActiveCellKey = "KOSU", "line " & strJAN)
        Type(strKOSU)
        Press("Down", "Left")
        WaitFor(Function() frm.mrsMEISAI.ActiveMRowIndex = rows AndAlso frm.mrsMEISAI.ActiveCellKey = "JAN", "next row")
    End Sub

    ''' <summary>F8, store 1 and the slip number, Enter: the slip is loaded in 削除.</summary>
    Public Sub LoadForDelete(ByVal intDENP As Integer)
        Dim frm = App.Open()
        Press("F8")
        WaitFor(Function() modYA0501.genmMode = modYA0501.処理Mode.削除, "delete mode")
        Run(Sub()
                frm.txtTenpo.Text = "1"
                frm.txtDenp.Text = intDENP.ToString
                frm.txtDenp.Focus()
            End Sub)
        Press("Return")
        WaitFor(Function() frm.mrsMEISAI.MaxMRows > 0, "slip loaded")
    End Sub

    ''' <summary>F12 and Yes to the confirmation.</summary>
    Public Function Execute() As String
        Press("F12")
        Return AnswerMessage(DialogResult.Yes)
    End Function
End Module
