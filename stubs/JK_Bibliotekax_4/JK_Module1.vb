' Replacement for the maker's library JK_Bibliotekax_4, which can't be had: written from the
' program's calls. The program's parameters and its connection to the ERP (stand-in).
Public Module JK_Module1

    Public MyApp_Par_Dodatkowe As New JK_Parametry
    Public _Wspolpraca_Z_Optima As Boolean
    Public _Sprawdzac_Wersje As Boolean

    ''' <summary>Sets form.Tag True when the ERP answers with its companies; else tells the user
    ''' and sets it False.</summary>
    Public Sub Ustal_Connection(form As Form, pokaz As Boolean, moduly As String, wielofirmowosc As Boolean)
        form.Tag = New CDNBase.Application().Firmy.Length > 0
        If form.Tag = False Then JK_Komunikat(_Tlo.Komunikat, _Ikona.Błąd, "Błąd połączenia", "Brak połączenia z programem księgowym: nie znaleziono firm w " & CDNBase.Application.Folder)
    End Sub

End Module

Public Module JK_Wielofirmowosc_Module

    ''' <summary>Fills the form's ComboBox_Bazy_Wielofirmowosc with the ERP's companies.</summary>
    Public Sub JK_OPT_Wielofirmowosc(form As Object, wybor As Boolean)
        Dim combo As ComboBox = form.ComboBox_Bazy_Wielofirmowosc
        combo.Items.Clear()
        combo.Items.AddRange(New CDNBase.Application().Firmy)
        If combo.Items.Count > 0 Then combo.SelectedIndex = 0
    End Sub

End Module

Public Class JK_Parametr
    Public Nazwa, Wartosc_Domyslna, Grupa As String
End Class

''' <summary>The program's parameters by name; AddNew again replaces one.</summary>
Public Class JK_Parametry
    Inherits ObjectModel.KeyedCollection(Of String, JK_Parametr)

    Public Sub AddNew(nazwa As String, wartosc_domyslna As String, grupa As String)
        Remove(nazwa)
        Add(New JK_Parametr With {.Nazwa = nazwa, .Wartosc_Domyslna = wartosc_domyslna, .Grupa = grupa})
    End Sub

    Protected Overrides Function GetKeyForItem(p As JK_Parametr) As String
        Return p.Nazwa
    End Function
End Class
