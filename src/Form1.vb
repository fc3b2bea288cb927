' Imports Excel fuel-card transaction rows into a DataTable so that they can be imported later.
' The constructor registers the sheet and column-name settings with defaults and sets up the
' connection. Form1_Load reads those settings into the k1..k8 fields. Wczytaj_PLIK_xls builds an
' OLE DB query from those fields and fills _DataTable. The import button is enabled only after a
' successful load, and clicking it passes control to Zapisz_PLIK.
Imports System.Data.OleDb
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.JK_Wielofirmowosc_Module
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.module_jk_progres
Imports JK_Bibliotekax_4.JK_Module1
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.Module_Komunikat

Public Class Form1

    Private WartosciParagonów

    Public pom_TYP_PLIKU As String = ""

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Registers each setting with a key, a default value and a group label. The keys must
        ' match the Rejestr_Odczytaj calls in Form1_Load and Wczytaj_PLIK_xls character for
        ' character.
        MyApp_Par_Dodatkowe.AddNew("Nazwa arkusza", "EXP_ZESTAW_TRANS_FLOTY_OKROJONY", "Ustawienia arkusza")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny [Dokument]", "Nr faktury", "Ustawienia arkusza")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny [Data wystawienia]", "Data księgowania", "Ustawienia arkusza")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny [Nr rejestracyjny]", "Nr rejestracyjny", "Ustawienia arkusza")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny [Nazwa produktu]", "Nazwa produktu", "Ustawienia arkusza")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny [Kwota netto]", "Wartość netto fak", "Ustawienia arkusza")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny [Kwota VAT]", "Wartość vat fak", "Ustawienia arkusza")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny [Stawka VAT]", "Stawka vat", "Ustawienia arkusza")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny [EAN]", "EAN", "Ustawienia arkusza")

        MyApp_Par_Dodatkowe.AddNew("Akronim kontrahenta (Sprzedawcy)", "!NIEOKREŚLONY!", "Mapowania danych")
        MyApp_Par_Dodatkowe.AddNew("Numery EAN dla rodzaju zakupu Paliwo (rozdzielone średnikiem)", "5906041020166;2000000004129", "Mapowania danych")
        MyApp_Par_Dodatkowe.AddNew("Numery EAN dla rodzaju zakupu Usługi (rozdzielone średnikiem)", "2000000009407;2099999999999", "Mapowania danych")
        MyApp_Par_Dodatkowe.AddNew("Kod kategorii domyślnej", "KOSZTY INNE", "Mapowania danych")
        JK_Dodaj_Handler_MouseEnter_Leave(Me)

        _Wspolpraca_Z_Optima = True
        _Sprawdzac_Wersje = False
        ' The flags set just above are assigned before this call. The constructor then ends the
        ' application if the form's Tag compares equal to False.
        Ustal_Connection(Me, True, "KB;KP", True)
        If Tag = False Then End
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        SS_Gorny.Visible = True
        SS_Dolny.Visible = True

        TSL_Status.TextAlign = ContentAlignment.MiddleLeft
        TSL_Status.Font = New Font("Microsoft Sans Serif", 8)
        demo = _Czy_Wersja_Demo
        Rejestr_Zapisz("Parametry2", JK_Kr(JK_Kr(Now.ToString & 12345, True, ""), True, ""), False)
        ' These values are read once, at load time. Settings changed later only reach the query
        ' after the form is reopened.
        k0 = Rejestr_Odczytaj("Akronim kontrahenta (Sprzedawcy)", False)
        k1 = Rejestr_Odczytaj("Nazwa kolumny [Dokument]", False)
        k2 = Rejestr_Odczytaj("Nazwa kolumny [Data wystawienia]", False)
        k3 = Rejestr_Odczytaj("Nazwa kolumny [Nr rejestracyjny]", False)
        k4 = Rejestr_Odczytaj("Nazwa kolumny [Nazwa produktu]", False)
        k5 = Rejestr_Odczytaj("Nazwa kolumny [Kwota netto]", False)
        k6 = Rejestr_Odczytaj("Nazwa kolumny [Kwota VAT]", False)
        k7 = Rejestr_Odczytaj("Nazwa kolumny [Stawka VAT]", False)
        k8 = Rejestr_Odczytaj("Nazwa kolumny [EAN]", False)
        JK_OPT_Wielofirmowosc(Me, False)
        My.Application.DoEvents()
        _load = False
        TSL_Status.Visible = True
        TSL_Status.Text = ""

    End Sub


    Private Sub Button_Wczytaj_Click(sender As Object, e As EventArgs) Handles Button_Wczytaj.Click
        ' pom_TYP_PLIKU is set before loading, so code that reads it afterwards sees "XLS".
        pom_TYP_PLIKU = "XLS"
        Wczytaj_PLIK_xls()
    End Sub


    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        Zapisz_PLIK()
    End Sub

#Region "    Wczytaj_PLIK"

    Private Sub Wczytaj_PLIK_xls()

        Button_Zapisz.Text = "Rozpocznij import"
        _DataTable = New DataTable
        ' The import button stays disabled until a new sheet has been read successfully, so
        ' Zapisz_PLIK cannot run on a cleared table.
        Button_Zapisz.Enabled = False

        OpenFileDialog1.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
        OpenFileDialog1.FileName = "*.xls"
        OpenFileDialog1.ShowDialog()
        Refresh()
        ' If the dialog is cancelled, FileName keeps the "*.xls" placeholder, and nothing is read.
        If OpenFileDialog1.FileName <> "*.xls" And OpenFileDialog1.FileName <> "*.xlsx" Then
            JK_Progres_Pokaz_Center_Form(Me, JK_Progres)
            Try
                _DataTable = New DataTable
                Dim conString As String =
         "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" &
          OpenFileDialog1.FileName & ";Extended Properties=""Excel 12.0;HDR=Yes;IMEX=1"";"

                Dim Zapytanie As String = ""

                ' Only non-blank column names enter the select list, each aliased #K1..#K8. Net
                ' and VAT amounts are wrapped in sum() so they can be aggregated.
                If k1.Trim <> "" Then Zapytanie = JK_Czy_Puste(Zapytanie, " , ", True) & " [" & k1 & "] as [#K1]"
                If k2.Trim <> "" Then Zapytanie = JK_Czy_Puste(Zapytanie, " , ", True) & " [" & k2 & "] as [#K2]"
                If k3.Trim <> "" Then Zapytanie = JK_Czy_Puste(Zapytanie, " , ", True) & " [" & k3 & "] as [#K3]"
                If k4.Trim <> "" Then Zapytanie = JK_Czy_Puste(Zapytanie, " , ", True) & " [" & k4 & "] as [#K4]"
                If k5.Trim <> "" Then Zapytanie = JK_Czy_Puste(Zapytanie, " , ", True) & " sum([" & k5 & "]) as [#K5]"
                If k6.Trim <> "" Then Zapytanie = JK_Czy_Puste(Zapytanie, " , ", True) & " sum([" & k6 & "]) as [#K6]"
                If k7.Trim <> "" Then Zapytanie = JK_Czy_Puste(Zapytanie, " , ", True) & " [" & k7 & "] as [#K7]"
                If k8.Trim <> "" Then Zapytanie = JK_Czy_Puste(Zapytanie, " , ", True) & " [" & k8 & "] as [#K8]"

                ' In the demo version TOP 10 caps the result at ten rows. The "$" suffix addresses
                ' the worksheet named in the settings.
                Zapytanie =
                    "SELECT " & IIf(demo, " TOP  10 ", "") & Zapytanie &
                    "    FROM [" & Rejestr_Odczytaj("Nazwa arkusza", False).ToString.Trim & "$] "
                ' With the defaults, rows sharing invoice number, date, registration, product, VAT
                ' rate and EAN collapse into one row. For example, two rows with net 100 and 50
                ' become one row with #K5 = 150.
                Zapytanie = Zapytanie & " Group By  [" & k1 & "],  [" & k2 & "],  [" & k3 & "],  [" & k4 & "],  [" & k7 & "], [" & k8 & "] "
                Dim dbConn As New OleDbConnection(conString)
                dbConn.Open()
                Dim dbCmd As New OleDbCommand(Zapytanie, dbConn)
                Dim Adapter As New OleDbDataAdapter(dbCmd)
                ' The Finally block closes and disposes the connection even when Fill throws. The
                ' exception then reaches the outer Catch.
                Try
                    Adapter.Fill(_DataTable)
                Finally
                    Adapter.Dispose()
                    dbCmd.Dispose()
                    dbConn.Close()
                    dbConn.Dispose()
                End Try

                Przetworz_Zdarzenia()


                ' The button label shows the row count after grouping, not the number of sheet
                ' rows.
                Button_Zapisz.Text = "Rozpocznij import, liczba pozycji dokumentów: " & _DataTable.Rows.Count
                Button_Zapisz.Refresh()
                Button_Zapisz.Enabled = True
                My.Application.DoEvents()
            Catch ex As Exception
                ' On failure the progress display is hidden here and again after the Try block.
                ' The button text is reset, but the button stays disabled.
                JK_Progres_Ukryj(JK_Progres)
                JK_Komunikat(_Tlo.Komunikat, _Ikona.Błąd, "Błąd", ex.Message)
                Button_Zapisz.Text = "Rozpocznij import"
            End Try
            JK_Progres_Ukryj(JK_Progres)
        End If
    End Sub
#End Region

End Class
