' Replacement for the maker's library JK_Bibliotekax_4, which can't be had: written from the
' program's calls. The parameters' values, kept in the user's registry.
Imports Microsoft.Win32

Public Module JK_Rejestry

    Private Function Klucz() As RegistryKey
        Return Registry.CurrentUser.CreateSubKey("Software\JK\" & Application.ProductName)
    End Function

    Public Sub Rejestr_Zapisz(nazwa As String, wartosc As String, wspolny As Boolean)
        Using k = Klucz()
            k.SetValue(nazwa, wartosc)
        End Using
    End Sub

    ''' <summary>The stored value, else the default that MyApp_Par_Dodatkowe.AddNew gave.</summary>
    Public Function Rejestr_Odczytaj(nazwa As String, wspolny As Boolean) As String
        Using k = Klucz()
            Return k.GetValue(nazwa, If(MyApp_Par_Dodatkowe.Contains(nazwa), MyApp_Par_Dodatkowe(nazwa).Wartosc_Domyslna, ""))
        End Using
    End Function

End Module
