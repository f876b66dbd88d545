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

    ''' <summary>F3: clears the screen back to the mode's start.</summary>
    Public Function Cleared() As frmYA0501
        Open()
        Press("F6")
        Press("F3")
        Return mForm
    End Function
End Module
