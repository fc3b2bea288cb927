Imports JK_ImportVAT_ORLEN_Flota
Imports JK_Bibliotekax_4.Module_Form_Status

''' <summary>
''' Each test imports a hand-made table straight into the sample company, then checks what is
''' written to DEMO.xml and what the status window shows.
''' </summary>
Public Class TestyImport

    ''' <summary>A grouped table shaped like the read's: #K1..#K8, a row each {invoice, registration
    ''' number, product, net, VAT, rate, EAN}, all dated 2026-12-01.</summary>
    Private Function Tabela(ParamArray wiersze As Object()()) As DataTable
        Dim t As New DataTable
        For i = 1 To 8
            ' Columns 5 and 6 (net and VAT) are Double, as the OleDb stub types its sum() columns;
            ' all the other columns stay Object.
            t.Columns.Add("#K" & i, If(i = 5 Or i = 6, GetType(Double), GetType(Object)))
        Next
        For Each w In wiersze
            ' The invoice goes into #K1 and the fixed date into #K2, so w(1)..w(6) land in
            ' #K3..#K8.
            t.Rows.Add(w(0), #12/1/2026#, w(1), w(2), w(3), w(4), w(5), w(6))
        Next
        Return t
    End Function

    ''' <summary>Imports the table as "Rozpocznij import" does; returns the messages shown.</summary>
    Private Function Importuj(t As DataTable) As List(Of String)
        Glowna()
        ' Setting the shared table directly skips the workbook read entirely.
        Module_OPT1._DataTable = t
        ' Odpowiadaj closes each message that the import opens, so an empty result means that no
        ' message appeared.
        Return Odpowiadaj(AddressOf Module_OPT1.Zapisz_PLIK)
    End Function

    ''' <summary>The company's saved VAT records and their lines.</summary>
    Private Function Zapisane() As DataSet
        Zapisane = New DataSet
        ' The file is read fresh from disk, so the test sees only what Session.Save wrote.
        Zapisane.ReadXml(IO.Path.Combine(Folder, "DEMO.xml"))
    End Function

    Private Function Status() As String()
        Return _Form_Status.LV_Opis.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>
    ''' FV/1 has two lines and FV/2 has one, so the expected result is two records carrying three
    ''' lines.
    ''' </summary>
    Private ReadOnly Dwie_faktury As DataTable = Tabela(
        {"FV/1", "WA12345", "Pb95", 150.5, 34.62, 23.0, "5906041020166"},
        {"FV/1", "KR7788C", "Myjnia", 20.0, 4.6, 23.0, "2000000009407"},
        {"FV/2", "PO1234A", "Pb95", 10.0, 2.3, 23.0, "5906041020166"})

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test starts from a fresh copy of DEMO.xml,
    ''' which NowaFirma overwrites.
    ''' </summary>
    Public Sub New()
        NowaFirma()
    End Sub

    <Fact>
    Sub Import_zapisuje_rekord_na_fakture_z_liniami()
        Assert.Empty(Importuj(Dwie_faktury))
        Dim ds = Zapisane()
        Assert.Equal({"FV/1", "FV/2"}, ds.Tables("RejestryVat").Rows.Cast(Of DataRow).Select(Function(r) r("VaN_Dokument")))
        ' Each string is VaNID, KatID, net and VAT, joined with the current culture, so "150,5"
        ' holds only where the decimal separator is a comma.
        Assert.Equal({"1 2 150,5 34,62", "1 3 20 4,6", "2 4 10 2,3"}, ds.Tables("ElementyVat").Rows.Cast(Of DataRow).Select(Function(r) r("VaT_VaNID") & " " & r("VaT_KatID") & " " & r("VaT_Netto") & " " & r("VaT_VAT")))
        Assert.Equal(#12/1/2026#, ds.Tables("RejestryVat").Rows(0)("VaN_DataZap"))
        Assert.Equal(2, ds.Tables("RejestryVat").Rows(0)("VaN_FPlId"))
        Assert.False(JK_ImportVAT_ORLEN_Flota.My.MyProject.Forms.Form1.Button_Zapisz.Enabled)
    End Sub

    <Fact>
    Sub Linie_dostaja_stawke_rodzaj_zakupu_i_kategorie()
        Importuj(Tabela(
            {"FV/3", "WA12345", "Pb95", 100.0, 23.0, 23.0, "2000000004129"},
            {"FV/3", "XX0000", "Opłata", 10.0, 0.0, "nd", "2099999999999"},
            {"FV/3", "KR7788C", "Kawa", 5.0, 0.4, 8.0, "123"},
            {"FV/3", "PO1234A", "Rabat", 0.0, 0.0, 23.0, "123"}))
        ' Only three lines are expected: the Rabat line, with net and VAT both 0, is not written,
        ' and the rate "nd" is expected as rate 0 with flag 4.
        Assert.Equal({"23 2 7 2 Pb95", "0 4 4 1 XX0000 Opłata", "8 2 1 3 Kawa"}, Zapisane.Tables("ElementyVat").Rows.Cast(Of DataRow).Select(Function(r) r("VaT_Stawka") & " " & r("VaT_Flaga") & " " & r("VaT_RodzajZakupu") & " " & r("VaT_KatID") & " " & r("VaT_KatOpis")))
        ' The three leading spaces are part of the expected status line.
        Assert.Contains("   Brak kategorii: XX0000", Status())
    End Sub

    <Fact>
    Sub Ponowny_import_tych_samych_faktur_jest_odrzucony()
        Importuj(Dwie_faktury)
        ' On the second run SprawdzDuplikatVATEx finds the saved records, so the record count
        ' should stay at 2.
        Importuj(Dwie_faktury)
        Assert.Equal(2, Zapisane.Tables("RejestryVat").Rows.Count)
        Assert.Contains("Błąd generowania zapisu VAT! - duplikacja z dokumentem(ami): FV/2 (id 2)", Status())
    End Sub

    <Fact>
    Sub Nieznany_kontrahent_lub_firma_przerywa_import()
        Glowna()
        ' k0 is module state that later tests share, so Finally puts it back.
        Module_OPT.k0 = "BRAK"
        Try
            Importuj(Dwie_faktury)
        Finally
            Module_OPT.k0 = "!NIEOKREŚLONY!"
        End Try
        Assert.Equal(0, Zapisane.Tables("RejestryVat").Rows.Count)
        Assert.StartsWith("Nie odnaleziono kontrahenta! Przerywam import!", Status.Last)
        Dim combo As New ComboBox
        combo.Items.Add("BRAK")
        combo.SelectedIndex = 0
        ' Login throws for a company that has no data file; the function shows that message and
        ' returns False.
        Dim komunikaty = Odpowiadaj(Sub() Assert.False(Module_OPT.JK_CDN_LogowanieAutomatyczne("KB;KP", combo)))
        Assert.Equal({"Błąd logowania: Firma ""BRAK"" nie istnieje."}, komunikaty)
    End Sub

End Class
