Imports JK_ImportVAT_ORLEN_Flota
Imports JK_Bibliotekax_4.JK_Rejestry

''' <summary>
''' Each test clicks Button_Wczytaj on data/faktury.xlsx, with the file dialog answered by
''' Odpowiadaj.
''' </summary>
Public Class TestyOdczyt

    Private Function Wczytaj(f As Form1) As List(Of String)
        ' Odpowiadaj types this path into the dialog's "*.xls" box and presses Open.
        Return Odpowiadaj(Sub() f.Button_Wczytaj.PerformClick(), IO.Path.Combine(Dane, "faktury.xlsx"))
    End Function

    <Fact>
    Sub Odczyt_grupuje_i_sumuje_linie()
        Dim f = Glowna()
        Assert.Empty(Wczytaj(f))
        Assert.Equal("Rozpocznij import, liczba pozycji dokumentów: 3", f.Button_Zapisz.Text)
        Assert.True(f.Button_Zapisz.Enabled)
        Dim t = Module_OPT1._DataTable
        ' Groups come out sorted by their GROUP BY values, so KR7788C precedes WA12345 within
        ' FV/1, and #K5 holds each group's summed net.
        Assert.Equal({"FV/1 KR7788C 20", "FV/1 WA12345 150,5", "FV/2 XX0000 10"}, t.Rows.Cast(Of DataRow).Select(Function(r) r("#K1") & " " & r("#K3") & " " & r("#K5")))
        ' Sums of doubles may not be exact, so the comparison uses 6 decimals.
        Assert.Equal(34.62, t.Rows(1)("#K6"), 6)
        Assert.Equal(#12/1/2026#, t.Rows(1)("#K2"))
    End Sub

    <Fact>
    Sub Wersja_demo_czyta_10_pozycji()
        Dim f = Glowna()
        ' The sheet name is stored in the user's registry and outlives the test, hence the
        ' Finally.
        Rejestr_Zapisz("Nazwa arkusza", "Duzy", False)
        Try
            Wczytaj(f)
        Finally
            Rejestr_Zapisz("Nazwa arkusza", "EXP_ZESTAW_TRANS_FLOTY_OKROJONY", False)
        End Try
        ' _Czy_Wersja_Demo is always True here, so the read is expected to stop at 10 rows.
        Assert.Equal(10, Module_OPT1._DataTable.Rows.Count)
    End Sub

    <Fact>
    Sub Brak_kolumny_daje_blad_i_nie_pozwala_importowac()
        Dim f = Glowna()
        Module_OPT.k8 = "Kod EAN"
        Try
            ' The stub's column lookup throws with this text for any name missing from the header
            ' row.
            Assert.Equal({"Błąd: Nie odnaleziono kolumny [Kod EAN] w arkuszu [EXP_ZESTAW_TRANS_FLOTY_OKROJONY$]."}, Wczytaj(f))
        Finally
            Module_OPT.k8 = "EAN"
        End Try
        Assert.Equal("Rozpocznij import", f.Button_Zapisz.Text)
        Assert.False(f.Button_Zapisz.Enabled)
        ' The failed read leaves the workbook free for others to write.
        IO.File.Open(IO.Path.Combine(Dane, "faktury.xlsx"), IO.FileMode.Open, IO.FileAccess.ReadWrite).Dispose()
    End Sub

End Class
