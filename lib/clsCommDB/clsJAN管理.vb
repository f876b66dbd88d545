Namespace cls共通
    ''' <summary>ＪＡＮ管理: customer label numbers.</summary>
    Public Class mClsＪＡＮ管理
        Public mlngInJAN As Long
        Public mintKYAKU_Label_CD As Integer
        Public mlngOutJAN As Long

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            'DB は使わない (他の共通クラスと同じ生成形)
        End Sub

        ''' <summary>mlngInJAN into the customer code mlngOutJAN: fewer than 13 digits is the code itself;
        ''' 13 digits is a label when it starts with mintKYAKU_Label_CD (2 digits) and its JAN check digit
        ''' is right, the code being digits 3 to 12. False otherwise.</summary>
        Public Function Fnc顧客ラベル処理() As Boolean
            mlngOutJAN = 0
            If mlngInJAN < 0 Then Return False
            Dim strJAN As String = mlngInJAN.ToString()
            If strJAN.Length < 13 Then
                mlngOutJAN = mlngInJAN
                Return True
            End If
            If strJAN.Length > 13 OrElse strJAN.Substring(0, 2) <> mintKYAKU_Label_CD.ToString("00") Then Return False
            Dim intSum As Integer = 0
            For i As Integer = 0 To 11
                intSum += CInt(strJAN.Substring(i, 1)) * If(i Mod 2 = 0, 1, 3)
            Next
            If (10 - intSum Mod 10) Mod 10 <> CInt(strJAN.Substring(12, 1)) Then Return False
            mlngOutJAN = CLng(strJAN.Substring(2, 10))
            Return True
        End Function
    End Class
End Namespace
