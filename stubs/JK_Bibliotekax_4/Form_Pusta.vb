' Replacement for the maker's library JK_Bibliotekax_4, which can't be had: written from the
' program's calls. Form_Pusta is the base form: status strips and the options panel.
Public Class Form_Pusta
    Inherits Form

    Public SS_Gorny As New StatusStrip With {.Dock = DockStyle.Top}
    Public SS_Dolny As New StatusStrip
    Public TSL_Status As New ToolStripStatusLabel With {.Spring = True}
    ''' <summary>The options panel: each parameter of MyApp_Par_Dodatkowe with its group and value.</summary>
    Public _Form_Opcje As New Panel With {.Size = New Size(320, 230), .BorderStyle = BorderStyle.FixedSingle, .Visible = False}
    Private ReadOnly DGV_Opcje As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        DGV_Opcje.Columns.Add("Grupa", "Grupa")
        DGV_Opcje.Columns.Add("Parametr", "Parametr")
        DGV_Opcje.Columns.Add("Wartosc", "Wartość")
        DGV_Opcje.Columns(0).ReadOnly = True
        DGV_Opcje.Columns(1).ReadOnly = True
        Dim Zamknij As New Button With {.Text = "Zamknij", .Dock = DockStyle.Bottom}
        AddHandler Zamknij.Click, Sub() _Form_Opcje.Hide()
        _Form_Opcje.Controls.AddRange({DGV_Opcje, Zamknij})
        Dim Opcje As New ToolStripStatusLabel("Opcje") With {.IsLink = True}
        AddHandler Opcje.Click, AddressOf Pokaz_Opcje
        SS_Gorny.Items.Add(Opcje)
        SS_Dolny.Items.Add(TSL_Status)
        Controls.AddRange({_Form_Opcje, SS_Gorny, SS_Dolny})
    End Sub

    ''' <summary>Mono raises CellValueChanged for Rows.Add too, so saving is off while the list fills.</summary>
    Private Sub Pokaz_Opcje()
        RemoveHandler DGV_Opcje.CellValueChanged, AddressOf Zapisz_Opcje
        DGV_Opcje.Rows.Clear()
        For Each p In MyApp_Par_Dodatkowe.GroupBy(Function(x) x.Grupa).SelectMany(Function(g) g)
            DGV_Opcje.Rows.Add(p.Grupa, p.Nazwa, Rejestr_Odczytaj(p.Nazwa, False))
        Next
        AddHandler DGV_Opcje.CellValueChanged, AddressOf Zapisz_Opcje
        _Form_Opcje.Show()
        _Form_Opcje.BringToFront()
    End Sub

    Private Sub Zapisz_Opcje(sender As Object, e As DataGridViewCellEventArgs)
        Rejestr_Zapisz(DGV_Opcje(1, e.RowIndex).Value, DGV_Opcje(2, e.RowIndex).Value & "", False)
    End Sub

End Class
