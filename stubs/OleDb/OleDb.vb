' Stand-in for the Excel OLE DB provider, which Mono does not implement: compiled into the program
' where the OS is not Windows. It reads the workbook with ExcelDataReader (XLSX and XLS; the first row
' holds the column names) and runs the grouped SELECT that Form1.Wczytaj_PLIK_xls builds. Like the provider,
' an open connection keeps the workbook open, so others may only read it until Close; a failed Open
' releases it.
Imports System.IO
Imports System.Text.RegularExpressions
Imports ExcelDataReader

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private ReadOnly Plik As String
        ''' <summary>Each sheet as [name$], its rows as arrays of values.</summary>
        Friend ReadOnly Arkusze As New Dictionary(Of String, List(Of Object()))(StringComparer.OrdinalIgnoreCase)
        Private Strumien As Stream

        Public Sub New(conString As String)
            Plik = New Common.DbConnectionStringBuilder With {.ConnectionString = conString}("Data Source")
        End Sub

        Public Sub Open()
            Strumien = File.OpenRead(Plik)
            Try
                Using r = ExcelReaderFactory.CreateReader(Strumien, New ExcelReaderConfiguration With {.LeaveOpen = True})
                    Do
                        Dim wiersze As New List(Of Object())
                        While r.Read()
                            Dim w(r.FieldCount - 1) As Object
                            For i = 0 To w.Length - 1
                                w(i) = r.GetValue(i)
                            Next
                            wiersze.Add(w)
                        End While
                        Arkusze(r.Name & "$") = wiersze
                    Loop While r.NextResult()
                End Using
            Catch
                Close()
                Throw
            End Try
        End Sub

        Public Sub Close()
            Arkusze.Clear()
            If Strumien IsNot Nothing Then Strumien.Dispose()
        End Sub

        Public Sub Dispose()
            Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Sql As String, Polaczenie As OleDbConnection

        Public Sub New(sql As String, conn As OleDbConnection)
            Me.Sql = sql
            Polaczenie = conn
        End Sub

        Public Sub Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Polecenie As OleDbCommand

        Public Sub New(cmd As OleDbCommand)
            Polecenie = cmd
        End Sub

        Public Sub Dispose()
        End Sub

        ''' <summary>SELECT [TOP n] [col] as [alias] | sum([col]) as [alias], ... FROM [sheet$]
        ''' GROUP BY [col], ...: one row a group, the groups ordered by the GROUP BY columns.</summary>
        Public Sub Fill(tabela As DataTable)
            Dim m = Regex.Match(Polecenie.Sql, "^\s*SELECT\s+(?:TOP\s+(\d+)\s+)?(.*?)\s+FROM\s+\[(.*?)\]\s*(?:Group\s+By\s+(.*))?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim wiersze As List(Of Object()) = Nothing
            If Not m.Success OrElse Not Polecenie.Polaczenie.Arkusze.TryGetValue(m.Groups(3).Value, wiersze) Then Throw New ArgumentException("Nie odnaleziono arkusza [" & m.Groups(3).Value & "].")
            Dim naglowek = wiersze(0).Select(Function(n) n & "").ToList()
            Dim Kolumna = Function(nazwa As String)
                              Dim i = naglowek.FindIndex(Function(n) String.Equals(n, nazwa, StringComparison.OrdinalIgnoreCase))
                              If i < 0 Then Throw New ArgumentException("Nie odnaleziono kolumny [" & nazwa & "] w arkuszu [" & m.Groups(3).Value & "].")
                              Return i
                          End Function
            Dim klucz = Regex.Matches(m.Groups(4).Value, "\[(.*?)\]").Cast(Of Match).Select(Function(k) Kolumna(k.Groups(1).Value)).ToArray()
            Dim pola = Regex.Matches(m.Groups(2).Value, "(sum\()?\[(.*?)\]\)?\s+as\s+\[(.*?)\]", RegexOptions.IgnoreCase).Cast(Of Match).ToArray()
            Dim kolumny = pola.Select(Function(p) Kolumna(p.Groups(2).Value)).ToArray()
            ' Each group: its GROUP BY values, then the selected values, the sums added up.
            Dim grupy As New Dictionary(Of String, Object())
            For Each w In wiersze.Skip(1)
                Dim wartosci = klucz.Select(Function(i) w(i)).ToArray()
                Dim k = String.Join(vbNullChar, wartosci)
                Dim g As Object() = Nothing
                If Not grupy.TryGetValue(k, g) Then
                    g = wartosci.Concat(kolumny.Select(Function(i, j) If(pola(j).Groups(1).Success, 0.0, w(i)))).ToArray()
                    grupy(k) = g
                End If
                For j = 0 To pola.Length - 1
                    If pola(j).Groups(1).Success AndAlso w(kolumny(j)) IsNot Nothing Then g(klucz.Length + j) += CDbl(w(kolumny(j)))
                Next
            Next
            Dim wynik = grupy.Values.ToList()
            wynik.Sort(Function(a, b) Porownaj(a, b, klucz.Length))
            For Each p In pola
                tabela.Columns.Add(p.Groups(3).Value, If(p.Groups(1).Success, GetType(Double), GetType(Object)))
            Next
            For Each g In wynik.Take(If(m.Groups(1).Success, CInt(m.Groups(1).Value), wynik.Count))
                tabela.Rows.Add(g.Skip(klucz.Length).ToArray())
            Next
        End Sub

        Private Shared Function Porownaj(a As Object(), b As Object(), n As Integer) As Integer
            For i = 0 To n - 1
                Dim c = If(a(i) Is Nothing OrElse b(i) Is Nothing OrElse a(i).GetType Is b(i).GetType, Collections.Comparer.Default.Compare(a(i), b(i)), String.Compare(a(i).ToString, b(i).ToString))
                If c <> 0 Then Return c
            Next
            Return 0
        End Function
    End Class

End Namespace
