' Imports rows of a loaded DataTable into the sales VAT register of the accounting system through
' its COM objects. Zapisz_PLIK logs in afresh, hands control to Dodaj_Vat and then logs out again.
' Dodaj_Vat walks the module-level _DataTable in order. Each time the #K1 value changes it opens a
' new session and VAT record, and it adds one VAT element for each row with a non-zero #K5 amount.
' Each record is checked for duplicates and saved when the next document starts or, for the last
' one, after the loop, while progress and errors go to the status form and the label on Form1.
Imports JK_ImportVAT_ORLEN_Flota.Module_OPT
Imports JK_Bibliotekax_4.Module_Form_Status
Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.JK_Reduktor_Pamieci
Imports JK_Bibliotekax_4.JK_Rejestry

Module Module_OPT1

    Public Podmioty

    Public GenerujDokumenty_BLAD As Boolean = False
    Public JK_Progres As New JK_Bibliotekax_4.JK_Progress

    ''' <summary>
    ''' Source rows for Dodaj_Vat. It must be filled, with columns #K1 to #K8, before Zapisz_PLIK
    ''' runs, and the rows of one document must sit next to each other, because a #K1 value that
    ''' reappears later starts another record.
    ''' </summary>
    Public _DataTable As New DataTable
    Public _load As Boolean = True
    Public _Nip_Nieokreslony As String = ""
    Public tbl_Faktury As New ArrayList
    Public liczba_faktur As Integer = 0

    Public demo As Boolean = True

    ''' <summary>
    ''' Runs the whole import. The logout helper is called first so a fresh application object can
    ''' be created, and again after Dodaj_Vat. The Save button is disabled only if the automatic
    ''' login succeeded; if it fails, nothing is imported and the button stays enabled.
    ''' </summary>
    Public Sub Zapisz_PLIK()

        Wylogowanie()


        JK_OPT_Application = New CDNBase.Application

        If JK_CDN_LogowanieAutomatyczne("KB;KP", Form1.ComboBox_Bazy_Wielofirmowosc) Then

            Dim licznik As Integer = 0
            Dodaj_Vat(licznik)
            Wylogowanie()

            Form1.Button_Zapisz.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' licznik is taken by value and counts only rows that produce a VAT element, so the progress
    ''' text can end below liczba_linii, for example at 3 of 5 when two rows have a zero #K5. An
    ''' empty table skips straight to resetting the status label.
    ''' </summary>
    Public Sub Dodaj_Vat(ByVal licznik As Integer)

        Dim Vat As CDNRVAT.VAT = Nothing

        If _DataTable.Rows.Count > 0 Then

            Dim liczba_linii As Integer = _DataTable.Rows.Count

            Form_Status_Dodaj_Opis(IIf(_Czy_Wersja_Demo, "#C", "") & "Liczba pozycji dokumentów do przeniesienia: " & liczba_linii & IIf(_Czy_Wersja_Demo, " - wersja DEMO przenosi max 10 dokumentów.", ""), False, "", False, False)

            Dim Wiersze_Dokumenty As DataRow() = _DataTable.Select()

            ' Left alignment and an 8 pt font make room for the two-line progress text set inside
            ' the loop.
            Form1.TSL_Status.TextAlign = ContentAlignment.MiddleLeft
            Form1.TSL_Status.Font = New Font(Form1.TSL_Status.Font.SystemFontName, 8, FontStyle.Regular)

            Dim NrDokumentu As String = ""

            Dim suma_netto, suma_vat As Double

            suma_netto = 0
            suma_vat = 0

            ' Both lists come from the registry as semicolon-separated strings, and each entry is
            ' compared whole against the trimmed #K8 value.
            Dim EAN_Rodzaj_Zakupu_Paliwo() As String = Rejestr_Odczytaj("Numery EAN dla rodzaju zakupu Paliwo (rozdzielone średnikiem)", False).ToString.Trim.Split(";")
            Dim EAN_Rodzaj_Zakupu_Uslugi() As String = Rejestr_Odczytaj("Numery EAN dla rodzaju zakupu Usługi (rozdzielone średnikiem)", False).ToString.Trim.Split(";")
            Dim Kod_Kategorii_Domyslnej As String = Rejestr_Odczytaj("Kod kategorii domyślnej", False).ToString.Trim

            Dim ID_Kategorii_Domyslnej As Integer = 0

            Dim bez_bledu As Boolean = True

            Try
                JK_OPT_Sesja = JK_OPT_Login.CreateSession

                ' If this lookup throws, the outermost handler reports the missing contractor and
                ' no row is processed. Doubling the quotes keeps the value intact inside the
                ' filter text.
                Dim Kontrahent As CDNHeal.Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod = '" & k0.Trim.Replace("'", "''") & "' ")

                Try

                    ' The default category is resolved once, before the loop. Its ID replaces any
                    ' row category that cannot be found, and a failure here aborts the whole
                    ' import through the matching handler below.
                    Dim Kategoria_Domyslna As CDNHeal.Kategoria = JK_OPT_Sesja.CreateObject("CDN.Kategorie").Item(" Kat_KodSzczegol = '" & Kod_Kategorii_Domyslnej.Replace("'", "''") & "' ")

                    ID_Kategorii_Domyslnej = Kategoria_Domyslna.ID

                    For Each row As DataRow In Wiersze_Dokumenty

                        If k0.Trim <> "" Then

                            Try

                                ' A change in the trimmed #K1 marks a document boundary. With rows
                                ' F/1, F/1, F/2, the first row only starts F/1 because NrDokumentu
                                ' is still empty, the third row saves F/1 and starts F/2, and F/2
                                ' is saved after the loop.
                                If NrDokumentu <> (row("#K1") & "").ToString.Trim Then

                                    ' The previous document is saved only if the last row
                                    ' processed before this boundary set bez_bledu to True.
                                    If bez_bledu = True Then
                                        If NrDokumentu <> "" Then

                                            Try

                                                ' An empty result means no duplicate was found. Any
                                                ' other text lists the clashing documents, and in
                                                ' that case the record is not saved.
                                                Dim outTxt As String = Vat.SprawdzDuplikatVATEx(0)

                                                If outTxt = "" Then
                                                    JK_OPT_Sesja.Save()
                                                Else
                                                    Form_Status_Dodaj_Opis("#CBłąd generowania zapisu VAT! - duplikacja z dokumentem(ami): " & outTxt, False, "", False, False)
                                                End If

                                            Catch ex As Exception
                                                Form_Status_Dodaj_Opis("#CBłąd generowania zapisu VAT! " & ex.Message, False, "", False, False)
                                            End Try
                                            JK_Redukuj_Pamiec()
                                        End If

                                    End If

                                    NrDokumentu = (row("#K1") & "").ToString.Trim

                                    ' Each document gets its own session, so the contractor and
                                    ' payment method are fetched again through it before they are
                                    ' attached to the new record.
                                    JK_OPT_Sesja = JK_OPT_Login.CreateSession

                                    Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod = '" & k0.Trim.Replace("'", "''") & "' ")

                                    Vat = JK_OPT_Sesja.CreateObject("CDN.RejestryVat").AddNew()

                                    Vat.Dokument = row("#K1")
                                    Vat.JPK_FA = 1
                                    Vat.Typ = 1


                                    Vat.Rejestr = "SPRZEDAŻ"

                                    Form_Status_Dodaj_Opis("#S" & "    Ustawiono rejestr: " & Vat.Rejestr, False, "", False, False)

                                    ' The single #K2 date is used for the entry, operation and
                                    ' issue dates alike.
                                    Dim DataDok As Date = JK_Data_Parse(row("#K2").ToString, "")
                                    Vat.DataZap = DataDok
                                    Vat.DataOpe = DataDok
                                    Vat.DataWys = DataDok

                                    Vat.Podmiot = Kontrahent

                                    Vat.NipE = Kontrahent.NipE

                                    Vat.FormaPlatnosci = JK_OPT_Sesja.CreateObject("CDN.FormyPlatnosci").Item("FPl_Nazwa='przelew'")
                                    Przetworz_Zdarzenia()

                                End If


                                ' The amount text is converted to a number for the comparison.
                                ' Dots become commas, so 12.50 is read as 12,50, and a row with a
                                ' zero amount adds no element. A blank or non-numeric #K5 makes
                                ' the conversion throw, which the row handler reports.
                                If (row("#K5") & "").ToString.Replace(".", ",").Trim <> 0 Then

                                    licznik += 1

                                    Form_Status_Dodaj_Opis("(" & licznik & " z " & liczba_linii & " ) Generuję zapisy VAT: " & (row("#K3") & "").ToString.Trim & "  " & (row("#K4") & "").ToString.Trim, False, "", False, False)

                                    Form1.TSL_Status.Text = "(" & licznik & " z " & liczba_linii & " ) Generuję zapisy VAT: " & (row("#K3") & "").ToString.Trim & vbNewLine & (row("#K4") & "").ToString.Trim

                                    My.Application.DoEvents()

                                    Dim ElementVat As CDNRVAT.VATElement = Vat.Elementy.AddNew

                                    Try
                                        ' If the row's category code cannot be loaded, the handler
                                        ' below falls back to the default category instead of
                                        ' dropping the element.
                                        ElementVat.Kategoria = JK_OPT_Sesja.CreateObject("CDN.Kategorie").Item(" Kat_KodSzczegol = '" & (row("#K3") & "").ToString.Trim.Replace("'", "''") & "' ")

                                        ElementVat.KatOpis = (row("#K4") & "").ToString.Trim

                                    Catch ex As Exception

                                        Form_Status_Dodaj_Opis("#P" & "  " & " Brak kategorii: " & (row("#K3") & "").ToString.Trim, False, "", False, False)


                                        ' The original code is kept in the description, so code X1
                                        ' with text Fuel becomes "X1 Fuel" under the default
                                        ' category's ID.
                                        ElementVat.KatID = ID_Kategorii_Domyslnej
                                        ElementVat.KatOpis = (row("#K3") & "").ToString.Trim & " " & (row("#K4") & "").ToString.Trim

                                    End Try


                                    ' The ND check ignores case. Any other value is passed on as
                                    ' the rate, so 23 gives Stawka 23 with Flaga 2, while nd gives
                                    ' Stawka 0 with Flaga 4.
                                    If (row("#K7") & "").ToString.Trim.ToUpper <> "ND" Then

                                        ElementVat.Stawka = (row("#K7") & "").ToString.Replace(".", ",").Trim

                                        ElementVat.Flaga = 2

                                    Else

                                        ElementVat.Stawka = 0
                                        ElementVat.Flaga = 4

                                    End If


                                    ElementVat.Odliczenia = 1


                                    ' The fuel list is checked first, so an EAN found in both
                                    ' lists gets 7. An EAN found in neither list gets 1.
                                    If EAN_Rodzaj_Zakupu_Paliwo.Contains((row("#K8") & "").ToString.Trim) Then

                                        ElementVat.RodzajZakupu = 7

                                    ElseIf EAN_Rodzaj_Zakupu_Uslugi.Contains((row("#K8") & "").ToString.Trim) Then

                                        ElementVat.RodzajZakupu = 4

                                    Else

                                        ElementVat.RodzajZakupu = 1
                                    End If

                                    ' Net and VAT amounts use the same dot-to-comma conversion as
                                    ' the zero check above.
                                    ElementVat.Netto = CDbl((row("#K5") & "").ToString.Replace(".", ",").Trim)

                                    ElementVat.VAT = CDbl((row("#K6") & "").ToString.Replace(".", ",").Trim)

                                End If

                                ' This line is also reached for rows skipped by the zero check, so
                                ' those rows count as successful.
                                bez_bledu = True

                            Catch ex As Exception
                                ' A failed row is reported and its document can still continue.
                                ' The next successful row sets bez_bledu back to True.
                                bez_bledu = False

                                If IsNothing(ex.InnerException) = False Then
                                    Form_Status_Dodaj_Opis("#CBłąd generowania zapisu VAT! " & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message, False, "", False, False)
                                Else
                                    Form_Status_Dodaj_Opis("#CBłąd generowania zapisu VAT! " & vbNewLine & ex.Message, False, "", False, False)
                                End If

                            End Try

                        Else

                            Form_Status_Dodaj_Opis("#CNie ustawiono kontrahenta w konfiguracji! Przerywam import!", False, "", False, False)

                            bez_bledu = False
                            ' This exits on the first row, and since bez_bledu is False nothing is saved.
                            Exit For

                        End If

                    Next

                    ' The last document has no following boundary, so it is checked for duplicates
                    ' and saved here instead.
                    If bez_bledu = True Then

                        Try

                            Dim outTxt As String = Vat.SprawdzDuplikatVATEx(0)

                            If outTxt = "" Then
                                JK_OPT_Sesja.Save()
                            Else
                                Form_Status_Dodaj_Opis("#CBłąd generowania zapisu VAT! - duplikacja z dokumentem(ami): " & outTxt, False, "", False, False)
                            End If

                        Catch ex As Exception
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu VAT! " & ex.Message, False, "", False, False)
                        End Try

                    End If

                    If _Czy_Wersja_Demo Then Form_Status_Dodaj_Opis("#CWersja DEMO przenosi max 10 dokumentów.", False, "", False, False)

                Catch ex As Exception
                    Form_Status_Dodaj_Opis("#CNie odnaleziono kategorii domyślnej (" & Kod_Kategorii_Domyslnej & ")! Przerywam import! " & ex.Message, False, "", False, False)
                End Try

            Catch ex As Exception
                Form_Status_Dodaj_Opis("#CNie odnaleziono kontrahenta! Przerywam import! " & ex.Message, False, "", False, False)
            End Try


            ' Lets the form repaint with the final messages before the status label is reset.
            My.Application.DoEvents()


        End If
        ' Runs whether or not the table had any rows.
        Form1.TSL_Status.Visible = True
        Form1.TSL_Status.Text = ""

    End Sub

End Module
