' Stand-in for the ERP's COM API (CDNBase): not the ERP itself. Each company is a DataSet XML file,
' <company>.xml, in the folder that the environment variable CDN_FIRMY names, else in Firmy beside
' the program.
Imports System.IO

Namespace Global.CDNBase

    Public Class Application

        Public Shared ReadOnly Property Folder As String
            Get
                Dim f = Environment.GetEnvironmentVariable("CDN_FIRMY")
                Return If(String.IsNullOrEmpty(f), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Firmy"), f)
            End Get
        End Property

        ''' <summary>The companies: the names of the data files in the folder.</summary>
        Public Function Firmy() As String()
            If Not Directory.Exists(Folder) Then Return New String() {}
            Return Directory.GetFiles(Folder, "*.xml").Select(Function(p) Path.GetFileNameWithoutExtension(p)).OrderBy(Function(n) n).ToArray()
        End Function

        ''' <summary>Opens a company for the modules; operator sign-in is not rebuilt.</summary>
        Public Function Login(firma As String, moduly As String) As Login
            If Not Firmy.Contains(firma) Then Throw New ArgumentException("Firma """ & firma & """ nie istnieje.")
            Return New Login With {.Plik = Path.Combine(Folder, firma & ".xml")}
        End Function
    End Class

    Public Class Login
        Friend Plik As String

        ''' <summary>A session sees the company's data as it is saved now.</summary>
        Public Function CreateSession() As Session
            Dim s As New Session With {.Plik = Plik}
            s.Dane.ReadXml(Plik)
            Return s
        End Function

        Public Sub Logout()
            Plik = Nothing
        End Sub
    End Class

    Public Class Session
        Friend Plik As String
        Friend ReadOnly Dane As New DataSet
        Friend ReadOnly Nowe As New List(Of CDNRVAT.VAT)

        ''' <summary>"CDN.Kontrahenci", "CDN.Kategorie", "CDN.FormyPlatnosci" or "CDN.RejestryVat":
        ''' the collection of the table of that name.</summary>
        Public Function CreateObject(nazwa As String) As Object
            Return New Kolekcja With {.Sesja = Me, .Tabela = Dane.Tables(nazwa.Substring(4))}
        End Function

        ''' <summary>Writes the VAT records added in this session, with their lines.</summary>
        Public Sub Save()
            For Each v In Nowe
                Dim r = Dane.Tables("RejestryVat").Rows.Add(Nothing, v.Dokument, v.Podmiot.ID, v.NipE, v.Typ, v.Rejestr, v.JPK_FA, v.DataZap, v.DataOpe, v.DataWys, v.FormaPlatnosci.ID)
                For Each e In v.Elementy
                    Dane.Tables("ElementyVat").Rows.Add(r(0), e.KatID, e.KatOpis, e.Stawka, e.Flaga, e.Odliczenia, e.RodzajZakupu, e.Netto, e.VAT)
                Next
            Next
            Nowe.Clear()
            Dane.WriteXml(Plik, XmlWriteMode.WriteSchema)
        End Sub
    End Class

    Public Class Kolekcja
        Friend Sesja As Session
        Friend Tabela As DataTable

        ''' <summary>The first record that fits the WHERE condition; none fitting throws.</summary>
        Public Function Item(filtr As String) As Object
            Dim w = Tabela.Select(filtr)
            If w.Length = 0 Then Throw New ArgumentException("Brak rekordu: " & filtr)
            Select Case Tabela.TableName
                Case "Kontrahenci" : Return New CDNHeal.Kontrahent With {.Wiersz = w(0)}
                Case "Kategorie" : Return New CDNHeal.Kategoria With {.Wiersz = w(0)}
            End Select
            Return New Rekord With {.Wiersz = w(0)}
        End Function

        Public Function AddNew() As Object
            Dim v As New CDNRVAT.VAT With {.Sesja = Sesja}
            Sesja.Nowe.Add(v)
            Return v
        End Function
    End Class

    ''' <summary>A stored record; its first column is its id.</summary>
    Public Class Rekord
        Friend Wiersz As DataRow

        Public ReadOnly Property ID As Integer
            Get
                Return Wiersz(0)
            End Get
        End Property
    End Class

End Namespace

Namespace Global.CDNHeal

    Public Class Kontrahent
        Inherits CDNBase.Rekord

        Public ReadOnly Property NipE As String
            Get
                Return Wiersz("Knt_NipE") & ""
            End Get
        End Property
    End Class

    Public Class Kategoria
        Inherits CDNBase.Rekord
    End Class

End Namespace
