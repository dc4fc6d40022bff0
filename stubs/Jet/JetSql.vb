' Part of the stand-in for the Microsoft Jet 4.0 OLE DB provider, which Mono does not have: reads
' the file path from a Jet connection string and rewrites Jet SQL into SQL that SQLite runs the same way.
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetSql

        ''' <summary>The Data Source of a Jet connection string as a path of this system ("\" becomes "/").</summary>
        Friend Shared Function PercorsoFile(ByVal sConnessione As String) As String
            For Each sParte As String In sConnessione.Split(";"c)
                Dim i As Integer = sParte.IndexOf("="c)
                If i > 0 AndAlso sParte.Substring(0, i).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return sParte.Substring(i + 1).Trim().Replace("\"c, "/"c)
                End If
            Next
            Throw New ArgumentException("Data Source mancante nella stringa di connessione.")
        End Function

        ' Strings, bracketed names, #date#, names starting with a digit, numbers, words, blanks, any other character.
        Private Shared ReadOnly rxToken As New Regex("'(?:[^']|'')*'|""(?:[^""]|"""")*""|\[[^\]]*\]|#[^#]*#|\d+[A-Za-z_]\w*|\d+(?:\.\d+)?|\w+|\s+|.")
        Private Shared ReadOnly FunzioniTesto As String() = {"TRIM", "LTRIM", "RTRIM", "CSTR"}

        Friend Shared Function Traduci(ByVal sSql As String) As String
            Dim t As List(Of String) = (From m As Match In rxToken.Matches(sSql) Select m.Value).ToList()
            Dim pila As New Stack(Of Integer)          ' index of the word before each open "(" (-1 if none)
            Dim sChiusa As String = ""                 ' function closed by the last ")"

            For i As Integer = 0 To t.Count - 1
                Dim s As String = t(i)
                Dim u As String = s.ToUpperInvariant()
                If s.StartsWith("""") Then
                    ' "text" is a string in Jet
                    s = "'" & s.Substring(1, s.Length - 2).Replace("""""", """").Replace("'", "''") & "'"
                ElseIf s.StartsWith("#") Then
                    ' #MM/dd/yyyy HH:mm:ss# -> ISO text, as Mono.Data.Sqlite stores dates
                    s = "'" & Date.Parse(s.Trim("#"c).Replace("."c, ":"c), Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss") & "'"
                ElseIf Char.IsDigit(s(0)) AndAlso Regex.IsMatch(s, "[A-Za-z_]") Then
                    s = "[" & s & "]"                  ' 12Gennaio
                ElseIf u = "TRUE" Then
                    s = "-1"
                ElseIf u = "FALSE" Then
                    s = "0"
                ElseIf u = "DISTINCTROW" Then
                    s = "DISTINCT"
                ElseIf s = "(" Then
                    Dim p As Integer = Vicino(t, i, -1)
                    pila.Push(If(p >= 0 AndAlso Regex.IsMatch(t(p), "^[A-Za-z]\w*$"), p, -1))
                    If pila.Peek() >= 0 AndAlso t(pila.Peek()).ToUpperInvariant() = "CSTR" Then t(pila.Peek()) = "CAST"
                ElseIf s = ")" AndAlso pila.Count > 0 Then
                    Dim p As Integer = pila.Pop()
                    sChiusa = If(p >= 0, t(p).ToUpperInvariant(), "")
                    If sChiusa = "CAST" Then s = " AS TEXT)"
                ElseIf s = "+" Then
                    ' "+" joining text (a string or Trim/CStr on either side) -> "||"
                    Dim p As Integer = Vicino(t, i, -1)
                    Dim n As Integer = Vicino(t, i, 1)
                    If (p >= 0 AndAlso (t(p).StartsWith("'") OrElse (t(p).EndsWith(")") AndAlso (sChiusa = "CAST" OrElse FunzioniTesto.Contains(sChiusa))))) OrElse
                       (n >= 0 AndAlso (t(n).StartsWith("'") OrElse t(n).StartsWith("""") OrElse FunzioniTesto.Contains(t(n).ToUpperInvariant()))) Then s = "||"
                End If
                ' Jet compares text ignoring case, also where no column gives the collation.
                If s.StartsWith("'") Then s &= " COLLATE NOCASE"
                t(i) = s
            Next

            ' SELECT TOP n ... -> SELECT ... LIMIT n, at the end of that SELECT (or subquery).
            Dim iTop As Integer = t.FindIndex(Function(x) x.ToUpperInvariant() = "TOP")
            While iTop >= 0
                Dim iNum As Integer = Vicino(t, iTop, 1)
                Dim sLimite As String = " LIMIT " & t(iNum)
                t.RemoveRange(iTop, iNum - iTop + 1)
                Dim nLivello As Integer = 0
                Dim j As Integer = iTop
                While j < t.Count
                    If t(j) = "(" Then nLivello += 1
                    If t(j).EndsWith(")") Then nLivello -= 1
                    If nLivello < 0 Then Exit While
                    j += 1
                End While
                If j = t.Count AndAlso Vicino(t, j, -1) >= 0 AndAlso t(Vicino(t, j, -1)) = ";" Then j = Vicino(t, j, -1)
                t.Insert(j, sLimite)
                iTop = t.FindIndex(Function(x) x.ToUpperInvariant() = "TOP")
            End While

            ' DELETE * FROM t -> DELETE FROM t; DELETE X.* [, Y.col] FROM <joins> WHERE ... deletes from X only.
            Dim iDel As Integer = Vicino(t, -1, 1)
            If iDel >= 0 AndAlso t(iDel).ToUpperInvariant() = "DELETE" Then
                Dim iDopo As Integer = Vicino(t, iDel, 1)
                If t(iDopo) = "*" Then
                    t(iDopo) = ""
                ElseIf Vicino(t, iDopo, 1) >= 0 AndAlso t(Vicino(t, iDopo, 1)) = "." Then
                    Dim sTabella As String = t(iDopo)
                    Dim iFrom As Integer = t.FindIndex(iDopo, Function(x) x.ToUpperInvariant() = "FROM")
                    Return "DELETE FROM " & sTabella & " WHERE rowid IN (SELECT " & sTabella & ".rowid " & String.Concat(t.Skip(iFrom)).TrimEnd().TrimEnd(";"c) & ")"
                End If
            End If

            ' A Jet Yes/No column is never Null: ADD COLUMN x BIT gives 0 in rows that omit it.
            Return Regex.Replace(String.Concat(t), "(?i)(\bADD\s+COLUMN\s+\S+\s+BIT\b)(?!\s+NOT\b)", "$1 NOT NULL DEFAULT 0")
        End Function

        ''' <summary>Result positions of the SELECT items named with AS (Jet keeps those names as they are): counted
        ''' from the start before the first "*" item, from the end after the last one.</summary>
        Friend Shared Function ColonneConAlias(ByVal sSql As String, ByVal nColonne As Integer) As HashSet(Of Integer)
            Dim esito As New HashSet(Of Integer)
            Dim t As List(Of String) = (From m As Match In rxToken.Matches(sSql) Where m.Value.Trim() <> "" Select m.Value).ToList()
            Dim voci As New List(Of List(Of String)) From {New List(Of String)}
            Dim nLivello As Integer = 0
            Dim iSelect As Integer = t.FindIndex(Function(x) x.ToUpperInvariant() = "SELECT")
            If iSelect < 0 Then Return esito
            For i As Integer = iSelect + 1 To t.Count - 1
                If nLivello = 0 AndAlso t(i).ToUpperInvariant() = "FROM" Then Exit For
                If t(i) = "(" Then nLivello += 1
                If t(i) = ")" Then nLivello -= 1
                If nLivello = 0 AndAlso t(i) = "," Then voci.Add(New List(Of String)) Else voci.Last().Add(t(i))
            Next
            Dim iPrimo As Integer = voci.FindIndex(Function(v) v.Count > 0 AndAlso v.Last() = "*")
            Dim iUltimo As Integer = voci.FindLastIndex(Function(v) v.Count > 0 AndAlso v.Last() = "*")
            For k As Integer = 0 To voci.Count - 1
                If voci(k).Count < 2 OrElse voci(k)(voci(k).Count - 2).ToUpperInvariant() <> "AS" Then Continue For
                If iPrimo < 0 OrElse k < iPrimo Then esito.Add(k)
                If iUltimo >= 0 AndAlso k > iUltimo Then esito.Add(nColonne - (voci.Count - k))
            Next
            Return esito
        End Function

        ''' <summary>Index of the nearest token that is not blank, before (-1) or after (1) i; -1 if none.</summary>
        Private Shared Function Vicino(ByVal t As List(Of String), ByVal i As Integer, ByVal iPasso As Integer) As Integer
            i += iPasso
            While i >= 0 AndAlso i < t.Count
                If t(i).Trim() <> "" Then Return i
                i += iPasso
            End While
            Return -1
        End Function
    End Class

End Namespace
