'************************************************************************************************
'*　モジュール名    ：modYA0501MF_Get
'*　機能          　 ：マスタ(店舗・担当者・部門・客層・仕入先・その他名)の取得と名称検索
'************************************************************************************************
Public Module modYA0501MF_Get

    '各マスタ(列 CD, NM)。コンボはこの表の順に並ぶ
    Public gdtbTENPO As DataTable
    Public gdtbTANTO As DataTable
    Public gdtbBUMON As DataTable
    Public gdtbKYAKUSOU As DataTable
    Public gdtbSIIRE As DataTable
    Public gdtb季節 As DataTable
    Public gdtbCOLOR As DataTable

    Private Function fncGetMaster(ByVal strSQL As String, Optional ByVal intMAIN As Integer = 0) As DataTable
        Dim dtb As New DataTable
        Using cmd As New MySqlConnector.MySqlCommand(strSQL, gobjCommDB.mcnnMate)
            cmd.Parameters.AddWithValue("@KAISYA", gintIni会社)
            cmd.Parameters.AddWithValue("@MAIN", intMAIN)
            Using da As New MySqlConnector.MySqlDataAdapter(cmd)
                da.Fill(dtb)
            End Using
        End Using
        Return dtb
    End Function

    ''' <summary>
    ''' Item i shows row i as a space, the code, a space and the name, so CD 5 with NM 本店 gives " 5
    ''' 本店". Because items keep row order, a combo's SelectedIndex points at the same row of the
    ''' table.
    ''' </summary>
    Private Sub subSetCombo(ByVal dtb As DataTable, ByVal cbo As ComboBox)
        cbo.Items.Clear()
        For Each dtr As DataRow In dtb.Rows
            cbo.Items.Add(" " & dtr("CD").ToString & " " & dtr("NM").ToString)
        Next
    End Sub

    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        gdtbTENPO = fncGetMaster("SELECT CD, NM FROM TENPO WHERE KAISYA = @KAISYA ORDER BY CD")
        subSetCombo(gdtbTENPO, cbo)
    End Sub

    Public Sub subMF_Index_Get_Tanto(ByVal cbo As ComboBox)
        ' Only staff rows with DELDATE = 0 are read. TENPO and SIIRE are read without that filter.
        gdtbTANTO = fncGetMaster("SELECT CD, NM FROM TANTO WHERE KAISYA = @KAISYA AND DELDATE = 0 ORDER BY CD")
        subSetCombo(gdtbTANTO, cbo)
    End Sub

    Public Sub subMF_Index_Get_Kyakusou(ByVal cbo As ComboBox)
        ' Customer types are the SNAME rows with MAIN = 20, and their SUB column is read as CD.
        subMF_Index_Get_その他名(gdtbKYAKUSOU, 20)
        subSetCombo(gdtbKYAKUSOU, cbo)
    End Sub

    Public Sub subMF_Index_Get_Bumon()
        gdtbBUMON = fncGetMaster("SELECT CD, NM FROM BUMON WHERE KAISYA = @KAISYA AND DELDATE = 0 ORDER BY CD")
    End Sub

    Public Sub subMF_Index_Get_Siire()
        gdtbSIIRE = fncGetMaster("SELECT CD, NM FROM SIIRE WHERE KAISYA = @KAISYA ORDER BY CD")
    End Sub

    Public Sub subMF_Index_Get_その他名(ByRef dtb As DataTable, ByVal intMAIN As Integer)
        dtb = fncGetMaster("SELECT SUB AS CD, NM FROM SNAME WHERE KAISYA = @KAISYA AND MAIN = @MAIN ORDER BY SUB", intMAIN)
    End Sub

    ''' <summary>コードの名称。表にないときは "未登録"</summary>
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal objCD As Object) As String
        ' Scans the rows in table order and returns the first NM whose CD, as a Long, equals the
        ' converted code. A Nothing table, an empty table or no match gives "未登録".
        Dim lngCD As Long = fncCheck_CLng(objCD)
        If dtb IsNot Nothing Then
            For Each dtr As DataRow In dtb.Rows
                If CLng(dtr("CD")) = lngCD Then Return dtr("NM").ToString
            Next
        End If
        Return "未登録"
    End Function

End Module
