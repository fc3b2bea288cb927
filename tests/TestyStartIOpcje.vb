Imports JK_Bibliotekax_4.JK_Module1
Imports JK_Bibliotekax_4.JK_Rejestry

''' <summary>
''' These tests cover the start-up window, a connection with no companies, and the options panel.
''' </summary>
Public Class TestyStartIOpcje

    <Fact>
    Sub Start_pokazuje_okno_z_firma_przykladowa()
        Dim f = Glowna()
        Assert.Equal("Import VAT Orlen Flota", f.Text)
        ' The combo is filled from the folder's data files with the first one selected, and the
        ' folder holds only DEMO.
        Assert.Equal("DEMO", f.ComboBox_Bazy_Wielofirmowosc.Text)
    End Sub

    <Fact>
    Sub Bez_firm_polaczenie_konczy_sie_komunikatem()
        Glowna()
        ' An empty folder makes Firmy return nothing, so Ustal_Connection sets Tag to False and
        ' shows the error.
        Environment.SetEnvironmentVariable("CDN_FIRMY", IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "pusty")).FullName)
        Try
            Dim f As New Form
            Dim komunikaty = Odpowiadaj(Sub() Ustal_Connection(f, True, "KB;KP", True))
            Assert.Equal(False, f.Tag)
            Assert.StartsWith("Błąd połączenia: ", Assert.Single(komunikaty))
        Finally
            Environment.SetEnvironmentVariable("CDN_FIRMY", Folder)
        End Try
    End Sub

    <Fact>
    Sub Wartosc_zmieniona_w_opcjach_zostaje_a_inne_maja_domyslne()
        Dim f = Glowna()
        ' Item 0 is the "Opcje" link that Form_Pusta adds, and clicking it fills and shows the
        ' panel.
        f.SS_Gorny.Items(0).PerformClick()
        Assert.True(f._Form_Opcje.Visible)
        Dim wiersz = f._Form_Opcje.Controls.OfType(Of DataGridView).Single.Rows.Cast(Of DataGridViewRow).Single(Function(w) w.Cells(1).Value = "Nazwa arkusza")
        Assert.Equal("Ustawienia arkusza", wiersz.Cells(0).Value)
        Try
            ' Editing the cell raises CellValueChanged, whose handler writes the value to the
            ' registry.
            wiersz.Cells(2).Value = "Arkusz1"
            Assert.Equal("Arkusz1", Rejestr_Odczytaj("Nazwa arkusza", False))
            ' This value is expected to be the default that AddNew registered, because nothing
            ' writes it here.
            Assert.Equal("KOSZTY INNE", Rejestr_Odczytaj("Kod kategorii domyślnej", False))
        Finally
            Rejestr_Zapisz("Nazwa arkusza", "EXP_ZESTAW_TRANS_FLOTY_OKROJONY", False)
        End Try
    End Sub

End Class
