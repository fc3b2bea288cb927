Imports JK_Bibliotekax_4.Module_Komunikat

''' <summary>
''' The ERP connection that Module_OPT1 imports through, and the configured column names (k1..k8) and
''' contractor code (k0) that Form1_Load reads.
''' </summary>
Module Module_OPT

    Public JK_OPT_Application As CDNBase.Application
    Public JK_OPT_Login As CDNBase.Login
    Public JK_OPT_Sesja As CDNBase.Session

    Public k0, k1, k2, k3, k4, k5, k6, k7, k8 As String

    ''' <summary>
    ''' Logs in to the company chosen in the combo, without asking. A failed login is reported and
    ''' returns False.
    ''' </summary>
    Public Function JK_CDN_LogowanieAutomatyczne(moduly As String, combo As ComboBox) As Boolean
        Try
            JK_OPT_Login = JK_OPT_Application.Login(combo.Text, moduly)
            Return True
        Catch ex As Exception
            JK_Komunikat(_Tlo.Komunikat, _Ikona.Błąd, "Błąd logowania", ex.Message)
            Return False
        End Try
    End Function

    Public Sub Wylogowanie()
        If JK_OPT_Login IsNot Nothing Then JK_OPT_Login.Logout()
        JK_OPT_Login = Nothing
        JK_OPT_Sesja = Nothing
    End Sub

    ''' <summary>
    ''' Lets the window process its pending events.
    ''' </summary>
    Public Sub Przetworz_Zdarzenia()
        My.Application.DoEvents()
    End Sub

End Module
