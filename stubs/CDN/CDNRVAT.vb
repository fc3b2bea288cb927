' Stand-in for the ERP's COM API (CDNRVAT): a VAT register record and its lines, kept by
' CDNBase.Session.Save in the company's data file.
Namespace Global.CDNRVAT

    Public Class VAT
        Friend Sesja As CDNBase.Session
        Public Dokument, Rejestr, NipE As String
        Public JPK_FA, Typ As Integer
        Public DataZap, DataOpe, DataWys As Date
        Public Podmiot, FormaPlatnosci As CDNBase.Rekord
        Public ReadOnly Elementy As New VATElementy

        ''' <summary>The saved records of the same document number and contractor, "" when none.</summary>
        Public Function SprawdzDuplikatVATEx(tryb As Integer) As String
            Return String.Join(", ", Sesja.Dane.Tables("RejestryVat").Rows.Cast(Of DataRow).
                Where(Function(r) r("VaN_Dokument").Equals(Dokument) AndAlso r("VaN_PodID").Equals(Podmiot.ID)).
                Select(Function(r) r("VaN_Dokument") & " (id " & r(0) & ")"))
        End Function
    End Class

    Public Class VATElementy
        Inherits List(Of VATElement)

        Public Function AddNew() As VATElement
            AddNew = New VATElement
            Add(AddNew)
        End Function
    End Class

    Public Class VATElement
        Public KatOpis As String
        Public KatID, Flaga, Odliczenia, RodzajZakupu As Integer
        Public Stawka, Netto, VAT As Double

        Public WriteOnly Property Kategoria As CDNHeal.Kategoria
            Set(value As CDNHeal.Kategoria)
                KatID = value.ID
            End Set
        End Property
    End Class

End Namespace
