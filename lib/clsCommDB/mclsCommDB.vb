Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization

Namespace clsCommDB

    ''' <summary>共通設定 (INI\CommDB.xml beside the exe)</summary>
    Public Class clsXml初期設定
        ''' <summary>
        ''' XmlSerializer reads and writes these public fields as XML elements of the same names, so
        ''' renaming a field changes which element of CommDB.xml it maps to.
        ''' </summary>
        Public XmlServer As String
        Public XmlPort As String
        Public XmlDatabase As String
        Public XmlUser As String
        Public XmlPassword As String
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml端末 As String
        Public Xml処理店舗 As String
        Public Xml担当者 As String
        Public Xml担当Level As String
        Public XmlCSV_WRITE_PATHLast As String
        Public Xml伝票変更Pass As String
        Public Xml実行chk As String
        Public XmlPrintMode As String
        Public XmlSyohnTenpoLock As String
        Public XmlKYAKU_Lable_CD As String
        Public XmlSYS_TYPE As String
    End Class

    ''' <summary>共通DB: settings, the shared connection, log, server date and sequences.</summary>
    Public Class mclsCommDB
        ''' <summary>
        ''' Opened once in New and then shared by every query in this class and in modDB; it stays
        ''' closed when New failed.
        ''' </summary>
        Public mcnnMate As MySqlConnection
        Public Xml初期設定 As New clsXml初期設定
        Public mstrPGMID As String = ""
        Public gintSYS_TYPE As Integer
        Public mdtmSysdate As Date
        Public mintUritzSEQ_999 As Integer
        Public mintPrintSEQ_999 As Integer

        ''' <summary>
        ''' The parts are joined under the executable's directory, e.g. ("INI", "CommDB.xml") gives
        ''' BaseDirectory\INI\CommDB.xml.
        ''' </summary>
        Public Shared Function fncAplPath(ByVal ParamArray strParts() As String) As String
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.Combine(strParts))
        End Function

        Public Shared Function fncRead初期設定() As clsXml初期設定
            ' A missing or malformed file throws here; New catches that and logs it.
            Using sr As New StreamReader(fncAplPath("INI", "CommDB.xml"))
                Return CType(New XmlSerializer(GetType(clsXml初期設定)).Deserialize(sr), clsXml初期設定)
            End Using
        End Function

        ''' <summary>Reads the settings and opens mcnnMate in sql_mode ORACLE; a failure is logged and
        ''' leaves mcnnMate closed (the caller checks mcnnMate.State).</summary>
        Public Sub New()
            mcnnMate = New MySqlConnection()
            Try
                Xml初期設定 = fncRead初期設定()
                ' Val reads leading digits and gives 0 for a blank or non-numeric setting, so a
                ' missing SYS_TYPE becomes 0 instead of an error.
                gintSYS_TYPE = CInt(Val(Xml初期設定.XmlSYS_TYPE))
                Dim csb As New MySqlConnectionStringBuilder
                With Xml初期設定
                    csb.Server = .XmlServer
                    ' A blank port also becomes 0 through Val.
                    csb.Port = CUInt(Val(.XmlPort))
                    csb.Database = .XmlDatabase
                    csb.UserID = .XmlUser
                    csb.Password = .XmlPassword
                End With
                mcnnMate.ConnectionString = csb.ConnectionString
                mcnnMate.Open()
                ' Runs right after Open, so every later statement on this connection, including
                ' the DUAL and NEXTVAL queries below, uses this session mode.
                Using cmd As New MySqlCommand("SET SESSION sql_mode='ORACLE'", mcnnMate)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                ' mstrPGMID is still empty at this point, so this log line has a blank program
                ' field.
                psbログ出力("DB接続エラー " & ex.Message)
            End Try
        End Sub

        Public Sub psb共通終了()
            ' Overwrites the whole file with the current settings in UTF-8 without a byte-order
            ' mark, so values changed at run time are what the next fncRead初期設定 reads.
            Using sw As New StreamWriter(fncAplPath("INI", "CommDB.xml"), False, New System.Text.UTF8Encoding(False))
                Dim xs As New XmlSerializer(GetType(clsXml初期設定))
                xs.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        Public Sub psbログ出力(ByVal strMsg As String)
            Dim strDir As String = fncAplPath("LOG")
            Directory.CreateDirectory(strDir)
            ' One file per day, named yyyyMMdd.log, with lines of the form "time,program
            ' ID,message"; CreateDirectory does nothing when LOG already exists.
            File.AppendAllText(Path.Combine(strDir, Format(Now, "yyyyMMdd") & ".log"),
                               Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & mstrPGMID & "," & strMsg & vbCrLf)
        End Sub

        ''' <summary>Server date and time into mdtmSysdate.</summary>
        Public Function pfcGetSysdate() As Date
            Dim obj As Object = fncScalar("SELECT SYSDATE() FROM DUAL")
            ' A failed query leaves mdtmSysdate at its previous value, which is the default Date
            ' on the first call.
            If obj IsNot Nothing Then mdtmSysdate = CDate(obj)
            Return mdtmSysdate
        End Function

        ''' <summary>Next slip number of register 999 into mintUritzSEQ_999 (0 on error).</summary>
        Public Function pfcGetUriitzSEQ_999() As Boolean
            ' If() turns a failed query (Nothing) into 0, so the function returns True only for a
            ' positive sequence number.
            mintUritzSEQ_999 = CInt(If(fncScalar("SELECT URITZ_SEQ_999.NEXTVAL FROM DUAL"), 0))
            Return mintUritzSEQ_999 > 0
        End Function

        ''' <summary>Next document-control number into mintPrintSEQ_999 (0 on error).</summary>
        Public Function pfcGetRrinrSEQ_999() As Boolean
            mintPrintSEQ_999 = CInt(If(fncScalar("SELECT PRINT_SEQ_999.NEXTVAL FROM DUAL"), 0))
            Return mintPrintSEQ_999 > 0
        End Function

        ''' <summary>
        ''' Any exception is logged with its SQL and returned as Nothing, so callers cannot tell an
        ''' error from a query that returns no rows.
        ''' </summary>
        Private Function fncScalar(ByVal strSQL As String) As Object
            Try
                Using cmd As New MySqlCommand(strSQL, mcnnMate)
                    Return cmd.ExecuteScalar()
                End Using
            Catch ex As Exception
                psbログ出力("SQLエラー " & ex.Message & " : " & strSQL)
                Return Nothing
            End Try
        End Function
    End Class

    ''' <summary>Shared helpers of the data classes: parameterised reads (@p0, @p1, ...) and
    ''' copying a row into a structure's fields by column name.</summary>
    Friend Module modDB
        Friend Function fncCmd(ByVal objCommDB As mclsCommDB, ByVal strSQL As String, ByVal ParamArray objValues() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(strSQL, objCommDB.mcnnMate)
            For i As Integer = 0 To objValues.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, objValues(i))
            Next
            Return cmd
        End Function

        ''' <summary>Rows of the query; Nothing on error (logged).</summary>
        Friend Function fncTable(ByVal objCommDB As mclsCommDB, ByVal strSQL As String, ByVal ParamArray objValues() As Object) As DataTable
            Try
                ' The command and adapter are disposed after Fill; the returned table stays
                ' usable.
                Using cmd As MySqlCommand = fncCmd(objCommDB, strSQL, objValues), da As New MySqlDataAdapter(cmd)
                    Dim dtb As New DataTable
                    da.Fill(dtb)
                    Return dtb
                End Using
            Catch ex As Exception
                objCommDB.psbログ出力("SQLエラー " & ex.Message & " : " & strSQL)
                Return Nothing
            End Try
        End Function

        ''' <summary>First row of the query, or Nothing when there is none or on error.</summary>
        Friend Function fncRow(ByVal objCommDB As mclsCommDB, ByVal strSQL As String, ByVal ParamArray objValues() As Object) As DataRow
            Dim dtb As DataTable = fncTable(objCommDB, strSQL, objValues)
            ' Nothing stands for both an empty result and a failed query.
            If dtb Is Nothing OrElse dtb.Rows.Count = 0 Then Return Nothing
            Return dtb.Rows(0)
        End Function

        ''' <summary>The field of a structure for a column: the map "COL=field ..." first, else the
        ''' column name with a type prefix (mint/mlng/mstr/mdec/int/lng/str/dec), case-insensitive.</summary>
        Friend Function fncField(ByVal typ As Type, ByVal strCol As String, Optional ByVal strMap As String = "") As FieldInfo
            Const C_FLAGS As BindingFlags = BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase
            ' Example: a map "URKIN=mdecTanka" sends column URKIN to field mdecTanka. A mapped
            ' entry returns at once, even when the field does not exist, so prefixes are not tried
            ' for it. An empty map splits into one empty entry that matches nothing.
            For Each strPair As String In Split(strMap, " ")
                If strPair.StartsWith(strCol & "=", StringComparison.OrdinalIgnoreCase) Then Return typ.GetField(strPair.Substring(strCol.Length + 1), C_FLAGS)
            Next
            ' The first prefix with a matching field wins, so for column KOSU a field mdecKOSU is
            ' chosen over intKOSU.
            For Each strPre As String In New String() {"mint", "mlng", "mstr", "mdec", "int", "lng", "str", "dec"}
                Dim fi As FieldInfo = typ.GetField(strPre & strCol, C_FLAGS)
                If fi IsNot Nothing Then Return fi
            Next
            Return Nothing
        End Function

        ''' <summary>Copies the row's columns into the matching fields of udt (NULL leaves the field).</summary>
        Friend Function fncFill(Of T As Structure)(ByVal r As DataRow, ByVal udt As T, Optional ByVal strMap As String = "") As T
            ' The structure is boxed once so that SetValue changes the boxed value; setting fields
            ' on udt itself would only change a copy. The changed value is unboxed on return.
            Dim objBox As ValueType = udt
            For Each col As DataColumn In r.Table.Columns
                Dim fi As FieldInfo = fncField(GetType(T), col.ColumnName, strMap)
                ' A column with no matching field, or with a NULL value, is skipped, and that
                ' field keeps the value passed in udt.
                If fi IsNot Nothing AndAlso Not IsDBNull(r(col)) Then
                    ' Text has trailing spaces trimmed before it is stored in a String field.
                    ' Other values go through Convert.ChangeType, and a value that cannot be
                    ' converted throws out of this function.
                    fi.SetValue(objBox, Convert.ChangeType(If(fi.FieldType Is GetType(String), CStr(r(col)).TrimEnd(), r(col)), fi.FieldType))
                End If
            Next
            Return CType(objBox, T)
        End Function
    End Module

End Namespace
