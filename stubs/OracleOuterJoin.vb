' Stand-in for Oracle's (+) outer-join syntax, which MariaDB lacks (even in sql_mode ORACLE).
' Rewrites "FROM A x, B y WHERE ... AND x.c = y.c(+)" into "FROM A x LEFT JOIN B y ON x.c = y.c WHERE ...":
' every table marked with (+) becomes a LEFT JOIN whose ON holds its (+) conditions without the marks;
' the other tables stay inner joins (CROSS JOIN, their conditions left in WHERE). One SELECT level,
' conditions joined by AND, as the program's print SQL is written.
Imports System.Text.RegularExpressions

Namespace clsCommDB
    Public Module OracleOuterJoin
        Public Function fncRewrite(ByVal strSQL As String) As String
            If Not strSQL.Contains("(+)") Then Return strSQL
            Const C_OPT As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
            Dim m As Match = Regex.Match(strSQL, "^(?<head>.*?\bFROM\b)(?<from>.*?)\bWHERE\b(?<where>.*?)(?<tail>\b(?:ORDER\s+BY|GROUP\s+BY|HAVING)\b.*)?$", C_OPT)
            If Not m.Success Then Return strSQL

            'WHERE を AND で分ける (BETWEEN .. AND .., 括弧, 文字列の中は分けない)
            Dim lstCond As New List(Of String)
            For Each strPart As String In Regex.Split(m.Groups("where").Value, "\bAND\b", C_OPT)
                If lstCond.Count > 0 AndAlso fncOpen(lstCond(lstCond.Count - 1)) Then
                    lstCond(lstCond.Count - 1) &= "AND" & strPart
                Else
                    lstCond.Add(strPart)
                End If
            Next

            '(+) の条件を相手表の別名ごとに ON へ
            Dim dicOn As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
            Dim lstWhere As New List(Of String)
            For Each strCond As String In lstCond
                Dim mOut As Match = Regex.Match(strCond, "(\w+)\s*\.\s*\w+\s*\(\+\)")
                If mOut.Success Then
                    If Not dicOn.ContainsKey(mOut.Groups(1).Value) Then dicOn.Add(mOut.Groups(1).Value, New List(Of String))
                    dicOn(mOut.Groups(1).Value).Add(Regex.Replace(strCond, "\s*\(\+\)", "").Trim())
                Else
                    lstWhere.Add(strCond.Trim())
                End If
            Next

            Dim strInner As String = ""
            Dim strOuter As String = ""
            For Each strTbl As String In m.Groups("from").Value.Split(","c)
                Dim strWord() As String = strTbl.Trim().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                Dim strAlias As String = strWord(strWord.Length - 1)
                If dicOn.ContainsKey(strAlias) Then
                    strOuter &= " LEFT JOIN " & strTbl.Trim() & " ON " & String.Join(" AND ", dicOn(strAlias))
                Else
                    strInner &= If(strInner = "", " ", " CROSS JOIN ") & strTbl.Trim()
                End If
            Next

            Return m.Groups("head").Value & strInner & strOuter &
                If(lstWhere.Count > 0, " WHERE " & String.Join(" AND ", lstWhere), "") & " " & m.Groups("tail").Value
        End Function

        Private Function fncOpen(ByVal strCond As String) As Boolean
            If strCond.Split("("c).Length > strCond.Split(")"c).Length Then Return True
            If strCond.Split("'"c).Length Mod 2 = 0 Then Return True
            Return Regex.IsMatch(strCond, "\bBETWEEN\b", RegexOptions.IgnoreCase) AndAlso
                   Not Regex.IsMatch(strCond, "\bBETWEEN\b.*\bAND\b", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function
    End Module
End Namespace
