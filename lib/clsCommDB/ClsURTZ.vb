Namespace clsURTZ

    ''' <summary>売上伝票 (URTZT totals records, URTZM lines) of the slip under mudtKey.</summary>
    Public Class ClsURTZ

        Public Structure Data_Key
            Public intKAISYA As Integer
            Public intS_DATE As Integer
            Public intTENPO As Integer
            Public intREGNO As Integer
            Public intKUBN As Integer
            Public lngKYAKU As Long
            Public lngCCD As Long
            Public intDDATE As Integer
            Public intDENP As Integer
        End Structure

        ''' <summary>
        ''' One totals record of URTZT. subExecRow finds each field by its column name from C_T_COLS
        ''' through clsCommDB.fncField.
        ''' </summary>
        Public Structure Data_T
            Public intGYO As Integer
            Public intDKUBN As Integer
            Public lngTANTO As Long
            Public intKYKSO As Integer
            Public intUTIME As Integer
            Public DecDATA1 As Decimal
            Public DecDATA2 As Decimal
            Public DecDATA3 As Decimal
            Public DecDATA4 As Decimal
            Public DecDATA5 As Decimal
            Public DecDATA6 As Decimal
            Public DecDATA7 As Decimal
            Public DecDATA8 As Decimal
            Public DecDATA9 As Decimal
            Public DecDATA10 As Decimal
            Public DecDATA11 As Decimal
            Public DecDATA12 As Decimal
            Public DecDATA13 As Decimal
            Public strMEMO1 As String
            Public strMEMO2 As String
        End Structure

        ''' <summary>
        ''' One line of URTZM. intLine is not a column: it links set-part rows in mudtMB to their
        ''' main line. The _Old fields and intchkDelete are not in C_M_COLS, so they are never
        ''' written.
        ''' </summary>
        Public Structure Data_M
            Public intLine As Integer
            Public intGYO As Integer
            Public intBGYO As Integer
            Public intMKUBN As Integer
            Public lngTANTO As Long
            Public intSIIRE As Integer
            Public intMAKER As Integer
            Public intBUMON As Integer
            Public intKYKSU As Integer
            Public lngJAN As Long
            Public intMIX As Integer
            Public intITAK As Integer
            Public intTOKUBAI As Integer
            Public intTAXKUBN As Integer
            Public decKOSU As Decimal
            Public decDKIN As Decimal
            Public decDKINS As Decimal
            Public decUKIN As Decimal
            Public decUKINS As Decimal
            Public decURKIN As Decimal
            Public decURKINS As Decimal
            Public decDKEI As Decimal
            Public decDKEIS As Decimal
            Public decUKEI As Decimal
            Public decUKEIS As Decimal
            Public decURKEN As Decimal
            Public decURKES As Decimal
            Public intNKUBN As Integer
            Public decNEBK As Decimal
            Public decNEBKS As Decimal
            Public decSKEIANBN As Decimal
            Public decMIXANBN As Decimal
            Public decTAXANBN As Decimal
            Public intKYKSO As Integer
            Public intKYKSO1 As Integer
            Public intUTIME As Integer
            Public intZKOSIN As Integer
            Public strHINBAN As String
            Public intCOLONO As Integer
            Public strCOLONAME As String
            Public intSIZENO As Integer
            Public strSIZENAME As String
            Public intKISETU As Integer
            Public intKIKAKCD1 As Integer
            Public intKIKAKCD2 As Integer
            Public intKIKAKCD3 As Integer
            Public intKIKAKCD4 As Integer
            Public intKIKAKCD5 As Integer
            Public intKIKAKCD6 As Integer
            Public intHINKUBN1 As Integer
            Public intHINKUBN2 As Integer
            Public intGENKA As Integer
            Public intPRES As Integer
            Public intJAN_Flag As Integer
            Public strNAME As String
            Public intSIRTAX As Integer
            Public intchkDelete As Integer      '画面のみ (削除チェック行は書かない)
            Public lngJan_Old As Long           '画面のみ (読込時の値)
            Public decZKOSU_Old As Decimal
            Public decZDKEI_Old As Decimal
            Public decZUKEI_Old As Decimal
        End Structure

        ''' <summary>
        ''' Shared by every read, delete and rewrite. fncKeyCmd supplies all eight parameters.
        ''' </summary>
        Private Const C_KEY As String = "KAISYA = @KAISYA AND S_DATE = @S_DATE AND TENPO = @TENPO AND REGNO = @REGNO" &
            " AND KUBN = @KUBN AND KYAKU = @KYAKU AND DDATE = @DDATE AND DENP = @DENP"
        ''' <summary>
        ''' Space-separated column names. fncInsertCmd turns each into an @ parameter, and
        ''' subExecRow fills it from the matching field.
        ''' </summary>
        Private Const C_T_COLS As String = "DKUBN GYO TANTO KYKSO UTIME DATA1 DATA2 DATA3 DATA4 DATA5 DATA6 DATA7 DATA8 DATA9" &
            " DATA10 DATA11 DATA12 DATA13 MEMO1 MEMO2"
        Private Const C_M_COLS As String = "GYO BGYO MKUBN TANTO SIIRE MAKER BUMON KYKSU JAN MIX ITAK TOKUBAI TAXKUBN KOSU" &
            " DKIN DKINS UKIN UKINS URKIN URKINS DKEI DKEIS UKEI UKEIS URKEI URKEIS NKUBN NEBK NEBKS SKEIANBN MIXANBN" &
            " TAXANBN KYKSO KYKSO1 UTIME ZKOSIN HINBAN COLOR COLONO SSIZE SIZENO KISETU KIKAKCD1 KIKAKCD2 KIKAKCD3" &
            " KIKAKCD4 KIKAKCD5 KIKAKCD6 HINKUBN1 HINKUBN2 GENKA PRES JANFLG NM SIRTAX"
        ''' <summary>
        ''' column=field pairs for the columns whose field name differs from the rule-based one. For
        ''' example, URKEI is read into and written from decURKEN.
        ''' </summary>
        Private Const C_M_MAP As String = "URKEI=decURKEN URKEIS=decURKES COLOR=strCOLONAME SSIZE=strSIZENAME NM=strNAME JANFLG=intJAN_Flag"

        Public mudtKey As Data_Key
        ''' <summary>
        ''' These arrays are 1-based and slot 0 stays unused. The *_Max counters give how many slots
        ''' count.
        ''' </summary>
        Public mudtT() As Data_T = New Data_T(0) {}
        Public mudtM() As Data_M = New Data_M(0) {}
        Public mudtMB() As Data_M = New Data_M(0) {}
        ''' <summary>
        ''' Written to TNMTNO on every URTZT row of an insert or update.
        ''' </summary>
        Public mintTNMTNO As Integer
        Public mlngTANTO As Long
        ''' <summary>
        ''' The company used in every key parameter and in Update_DENPR.
        ''' </summary>
        Public mintKaisya As Integer
        Public mstrPGMID As String = ""
        ''' <summary>
        ''' fncWrite reads mintM_udt_Max, mintMB_udt_Max and mintT_udt_Max. FncURTZ_DATA_Get sets
        ''' mintT_udt_Max and mintM_Raed_Max but not mintM_udt_Max.
        ''' </summary>
        Public mintM_udt_Max As Integer
        Public mintMB_udt_Max As Integer
        Public mintT_udt_Max As Integer
        Public mintM_Raed_Max As Integer

        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ''' <summary>Writes the slip: mudtT(1..mintT_udt_Max), mudtM(1..mintM_udt_Max) without the
        ''' delete-checked lines, and under each line its set parts of mudtMB(1..mintMB_udt_Max).</summary>
        Public Function FncURTZ_Insert_Syori() As Boolean
            Return fncWrite(False)
        End Function

        ''' <summary>Replaces the live slip under mudtKey by the one in mudtT/mudtM/mudtMB.</summary>
        Public Function FncURTZ_Update_Syori() As Boolean
            Return fncWrite(True)
        End Function

        ''' <summary>Marks the live slip under mudtKey deleted (DELDATE = today); False when none.</summary>
        Public Function FncURTZ_Delete_Syori() As Boolean
            Try
                Using tx As MySqlTransaction = mobjCommDB.mcnnMate.BeginTransaction()
                    Dim intCnt As Integer = 0
                    ' Lines are marked before totals. intCnt keeps only the URTZT count, so the
                    ' result depends on the totals rows alone.
                    For Each strTbl As String In New String() {"URTZM", "URTZT"}
                        Using cmd As MySqlCommand = fncKeyCmd("UPDATE " & strTbl & " SET DELDATE = DATE_FORMAT(CURRENT_DATE, '%Y%m%d')," &
                                                              " PGMID = @PGMID, UPDTANTO = @UPDTANTO WHERE " & C_KEY & " AND DELDATE = 0", tx)
                            intCnt = cmd.ExecuteNonQuery()
                        End Using
                    Next
                    ' Returning inside the Using disposes the uncommitted transaction, so the
                    ' URTZM marks made just before are undone as well.
                    If intCnt = 0 Then Return False     'URTZT に無い (Dispose で取消)
                    tx.Commit()
                End Using
                Return True
            Catch ex As Exception
                mobjCommDB.psbログ出力("URTZ 削除エラー " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>Number of slips under mudtKey (live only unless blnDeleted); negative on error.</summary>
        Public Function FncURTZ_Check(ByVal blnDeleted As Boolean) As Integer
            Try
                ' The key already fixes DENP, so the count is 0 or 1. With blnDeleted True,
                ' deleted slips are counted too.
                Using cmd As MySqlCommand = fncKeyCmd("SELECT COUNT(DISTINCT DENP) FROM URTZT WHERE " & C_KEY &
                                                      If(blnDeleted, "", " AND DELDATE = 0"), Nothing)
                    Return CInt(cmd.ExecuteScalar())
                End Using
            Catch ex As Exception
                mobjCommDB.psbログ出力("URTZ Check エラー " & ex.Message)
                Return -1
            End Try
        End Function

        ''' <summary>Reads the live slip under mudtKey: mudtT(1..), mudtM(1..mintM_Raed_Max) (lines with
        ''' BGYO 0), mudtKey.lngCCD. False when there is no such slip or on error.</summary>
        Public Function FncURTZ_DATA_Get() As Boolean
            Try
                Dim lstT As New List(Of Data_T)
                Dim lstM As New List(Of Data_M)
                ' Records the company in the key. The queries take it from mintKaisya through
                ' fncKeyCmd anyway.
                mudtKey.intKAISYA = mintKaisya
                Using cmd As MySqlCommand = fncKeyCmd("SELECT * FROM URTZT WHERE " & C_KEY & " AND DELDATE = 0 ORDER BY DKUBN, GYO", Nothing),
                      da As New MySqlDataAdapter(cmd)
                    Dim dtb As New DataTable
                    da.Fill(dtb)
                    For Each r As DataRow In dtb.Rows
                        lstT.Add(clsCommDB.fncFill(r, New Data_T))
                        ' CCD is not part of the key, so it is taken from the stored totals. When
                        ' there are several rows, the last one wins.
                        mudtKey.lngCCD = r("CCD")
                    Next
                End Using
                ' With no totals, the lines are not read and mudtT and mudtM keep their earlier
                ' contents.
                If lstT.Count = 0 Then Return False
                Using cmd As MySqlCommand = fncKeyCmd("SELECT * FROM URTZM WHERE " & C_KEY & " AND BGYO = 0 AND DELDATE = 0 ORDER BY GYO", Nothing),
                      da As New MySqlDataAdapter(cmd)
                    Dim dtb As New DataTable
                    da.Fill(dtb)
                    For Each r As DataRow In dtb.Rows
                        ' C_M_MAP lets URKEI, COLOR, SSIZE, NM and JANFLG land in their
                        ' differently named fields.
                        Dim udtM As Data_M = clsCommDB.fncFill(r, New Data_M, C_M_MAP)
                        ' intLine starts equal to GYO, so set parts in mudtMB can be tied to this
                        ' line by intLine when fncWrite runs.
                        udtM.intLine = udtM.intGYO
                        lstM.Add(udtM)
                    Next
                End Using
                ' Sized count + 1 and copied from index 1. For example, 3 rows fill mudtT(1..3)
                ' and leave slot 0 empty.
                mudtT = New Data_T(lstT.Count) {}
                lstT.CopyTo(mudtT, 1)
                mintT_udt_Max = lstT.Count
                mudtM = New Data_M(lstM.Count) {}
                lstM.CopyTo(mudtM, 1)
                ' mintM_udt_Max, which fncWrite uses, is not set here.
                mintM_Raed_Max = lstM.Count
                Return True
            Catch ex As Exception
                mobjCommDB.psbログ出力("URTZ 読込エラー " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>Sets the print flag DATA13 off for the print targets (DATA13 = 1) of store
        ''' mudtKey.intTENPO with S_DATE from intFrom to intTo.</summary>
        Public Function Update_DENPR(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Try
                ' The five values after mobjCommDB are listed in @p0..@p4 order.
                Using cmd As MySqlCommand = clsCommDB.fncCmd(mobjCommDB, "UPDATE URTZT SET DATA13 = 0, PGMID = @p0 WHERE KAISYA = @p1" &
                        " AND TENPO = @p2 AND S_DATE BETWEEN @p3 AND @p4 AND DATA13 = 1 AND DELDATE = 0",
                        mstrPGMID, mintKaisya, mudtKey.intTENPO, intFrom, intTo)
                    cmd.ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                mobjCommDB.psbログ出力("印刷済フラグ更新エラー " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>Runs the SQL as given (Oracle (+) joins rewritten to LEFT JOIN) into dtb, which is
        ''' reset first. Returns the row count; negative on error.</summary>
        Public Function FncSQL_DataTable_EXEC(ByVal strSQL As String, ByVal dtb As DataTable) As Integer
            Try
                Using cmd As New MySqlCommand(clsCommDB.OracleOuterJoin.fncRewrite(strSQL), mobjCommDB.mcnnMate),
                      da As New MySqlDataAdapter(cmd)
                    ' Reset drops the old columns as well as the rows, so a reused table takes the
                    ' shape of this result.
                    dtb.Reset()
                    ' Fill returns the number of rows it added, which becomes the result.
                    Return da.Fill(dtb)
                End Using
            Catch ex As Exception
                mobjCommDB.psbログ出力("SQLエラー " & ex.Message & " : " & strSQL)
                Return -1
            End Try
        End Function

        Private Function fncWrite(ByVal blnReplace As Boolean) As Boolean
            Try
                Using tx As MySqlTransaction = mobjCommDB.mcnnMate.BeginTransaction()
                    ' An update physically deletes the live rows under the key and then inserts
                    ' the new ones, inside the same transaction as the inserts.
                    If blnReplace Then
                        For Each strTbl As String In New String() {"URTZT", "URTZM"}
                            ' Only live rows go. Rows already marked deleted under the same key
                            ' remain.
                            Using cmd As MySqlCommand = fncKeyCmd("DELETE FROM " & strTbl & " WHERE " & C_KEY & " AND DELDATE = 0", tx)
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                    End If
                    Using cmd As MySqlCommand = fncInsertCmd("URTZT", "TNMTNO " & C_T_COLS, tx)
                        ' Set once. subExecRow overwrites only the C_T_COLS parameters, so TNMTNO
                        ' and the key values repeat on every totals row.
                        cmd.Parameters("@TNMTNO").Value = mintTNMTNO
                        For i As Integer = 1 To mintT_udt_Max
                            subExecRow(cmd, mudtT(i), C_T_COLS, "")
                        Next
                    End Using
                    Using cmd As MySqlCommand = fncInsertCmd("URTZM", C_M_COLS, tx)
                        Dim intGYO As Integer = 0
                        For i As Integer = 1 To mintM_udt_Max
                            If mudtM(i).intchkDelete <> 0 Then Continue For
                            intGYO += 1
                            Dim udtM As Data_M = mudtM(i)
                            udtM.intGYO = intGYO
                            ' Main lines always get BGYO 0, the value that FncURTZ_DATA_Get and
                            ' the history dialogs select.
                            udtM.intBGYO = 0
                            subExecRow(cmd, udtM, C_M_COLS, C_M_MAP)
                            For j As Integer = 1 To mintMB_udt_Max      'セットの構成品: 親行の GYO, BGYO = 構成順
                                ' Parts are matched by intLine, not by the renumbered GYO, so
                                ' renumbering keeps them attached. Parts of a delete-checked line
                                ' are never reached. Each part keeps its own intBGYO.
                                If mudtMB(j).intLine <> mudtM(i).intLine Then Continue For
                                Dim udtB As Data_M = mudtMB(j)
                                udtB.intGYO = intGYO
                                subExecRow(cmd, udtB, C_M_COLS, C_M_MAP)
                            Next
                        Next
                    End Using
                    ' Commit happens only after every row is written. Any exception leaves the
                    ' Using, the transaction is disposed uncommitted, and False is returned after
                    ' logging.
                    tx.Commit()
                End Using
                Return True
            Catch ex As Exception
                mobjCommDB.psbログ出力("URTZ 更新エラー " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>A command with the slip key parameters (company = mintKaisya) and the updater's.</summary>
        Private Function fncKeyCmd(ByVal strSQL As String, ByVal tx As MySqlTransaction) As MySqlCommand
            ' Every command gets all eleven parameters, whether or not its SQL uses them.
            Dim cmd As New MySqlCommand(strSQL, mobjCommDB.mcnnMate, tx)
            With cmd.Parameters
                .AddWithValue("@KAISYA", mintKaisya)
                .AddWithValue("@S_DATE", mudtKey.intS_DATE)
                .AddWithValue("@TENPO", mudtKey.intTENPO)
                .AddWithValue("@REGNO", mudtKey.intREGNO)
                .AddWithValue("@KUBN", mudtKey.intKUBN)
                .AddWithValue("@KYAKU", mudtKey.lngKYAKU)
                .AddWithValue("@CCD", mudtKey.lngCCD)
                .AddWithValue("@DDATE", mudtKey.intDDATE)
                .AddWithValue("@DENP", mudtKey.intDENP)
                ' A Nothing program ID is bound as "".
                .AddWithValue("@PGMID", If(mstrPGMID, ""))
                .AddWithValue("@UPDTANTO", mlngTANTO)
            End With
            Return cmd
        End Function

        Private Function fncInsertCmd(ByVal strTbl As String, ByVal strCols As String, ByVal tx As MySqlTransaction) As MySqlCommand
            ' The key columns, PGMID and UPDTANTO come first, then strCols. For "GYO BGYO" this
            ' builds (KAISYA, …, UPDTANTO, GYO, BGYO) VALUES (@KAISYA, …, @UPDTANTO, @GYO, @BGYO).
            Dim strAll() As String = Split("KAISYA S_DATE TENPO REGNO KUBN KYAKU CCD DDATE DENP PGMID UPDTANTO " & strCols, " ")
            Dim cmd As MySqlCommand = fncKeyCmd("INSERT INTO " & strTbl & " (" & Join(strAll, ", ") & ") VALUES (@" & Join(strAll, ", @") & ")", tx)
            For Each strCol As String In Split(strCols, " ")
                ' The key and updater parameters already exist from fncKeyCmd. Each other column
                ' gets a placeholder 0 that subExecRow or the caller overwrites.
                If Not cmd.Parameters.Contains("@" & strCol) Then cmd.Parameters.AddWithValue("@" & strCol, 0)
            Next
            Return cmd
        End Function

        Private Sub subExecRow(ByVal cmd As MySqlCommand, ByVal udt As Object, ByVal strCols As String, ByVal strMap As String)
            For Each strCol As String In Split(strCols, " ")
                ' A column with no matching field is skipped, so its parameter keeps whatever
                ' value it held before this row.
                Dim fi As Reflection.FieldInfo = clsCommDB.fncField(udt.GetType(), strCol, strMap)
                If fi Is Nothing Then Continue For
                Dim objV As Object = fi.GetValue(udt)
                ' A Nothing field, such as an unset String, is written as "".
                cmd.Parameters("@" & strCol).Value = If(objV, "")
            Next
            ' Each call inserts exactly one row with the current parameter values.
            cmd.ExecuteNonQuery()
        End Sub

    End Class

End Namespace
