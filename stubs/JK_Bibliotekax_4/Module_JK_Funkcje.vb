' Replacement for the maker's library JK_Bibliotekax_4, which can't be had: written from the
' program's calls. Small helpers.
Public Module Module_JK_Funkcje

    ''' <summary>Hides a text: its bytes mixed with the key, as Base64. Only this direction exists.</summary>
    Public Function JK_Kr(tekst As String, szyfruj As Boolean, klucz As String) As String
        Dim k = Text.Encoding.UTF8.GetBytes(klucz & "JK")
        Dim b = Text.Encoding.UTF8.GetBytes(tekst)
        For i = 0 To b.Length - 1
            b(i) = b(i) Xor k(i Mod k.Length)
        Next
        Return Convert.ToBase64String(b)
    End Function

    ''' <summary>The text followed by the separator, or "" when the text is empty.</summary>
    Public Function JK_Czy_Puste(tekst As String, separator As String, przytnij As Boolean) As String
        Return If(tekst = "", "", tekst & separator)
    End Function

    Public Function JK_Data_Parse(tekst As String, format As String) As Date
        If format = "" Then Return Date.Parse(tekst)
        Return Date.ParseExact(tekst, format, Nothing)
    End Function

End Module

Public Module Module_JK_Licencja

    ''' <summary>True unless a licence is confirmed: nothing here confirms one.</summary>
    Public ReadOnly _Czy_Wersja_Demo As Boolean = True

End Module

Public Module JK_Funkcje_Graficzne

    ''' <summary>The form's buttons turn flat, with their border colour, while the mouse is over them.</summary>
    Public Sub JK_Dodaj_Handler_MouseEnter_Leave(form As Form)
        For Each b In form.Controls.OfType(Of Button)()
            AddHandler b.MouseEnter, Sub() b.FlatStyle = FlatStyle.Flat
            AddHandler b.MouseLeave, Sub() b.FlatStyle = FlatStyle.Standard
        Next
    End Sub

End Module

Public Module JK_Reduktor_Pamieci

    Public Sub JK_Redukuj_Pamiec()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Module
