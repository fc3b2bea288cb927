' Replacement for the maker's library JK_Bibliotekax_4, which can't be had: written from the
' program's calls. The small windows: progress, message and status.
Public Class JK_Progress
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedSingle
        ControlBox = False
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        TopMost = True
        Size = New Size(240, 60)
        Controls.Add(New Label With {.Text = "Proszę czekać...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        Controls.Add(New ProgressBar With {.Style = ProgressBarStyle.Marquee, .Dock = DockStyle.Bottom})
    End Sub

End Class

Public Module module_jk_progres

    Public Sub JK_Progres_Pokaz_Center_Form(form As Form, progres As JK_Progress)
        progres.Location = New Point(form.Left + (form.Width - progres.Width) \ 2, form.Top + (form.Height - progres.Height) \ 2)
        progres.Show()
        progres.Refresh()
    End Sub

    Public Sub JK_Progres_Ukryj(progres As JK_Progress)
        progres.Hide()
    End Sub

End Module

Public Module Module_Komunikat

    Public Enum _Tlo
        Komunikat
    End Enum

    Public Enum _Ikona
        Błąd
    End Enum

    Public Sub JK_Komunikat(tlo As _Tlo, ikona As _Ikona, tytul As String, tresc As String)
        MessageBox.Show(tresc, tytul, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Module

Public Class Form_Status
    Inherits Form

    Public LV_Opis As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .HeaderStyle = ColumnHeaderStyle.None}

    Public Sub New()
        Text = "Status"
        Size = New Size(640, 400)
        LV_Opis.Columns.Add("", 2000)
        Controls.Add(LV_Opis)
    End Sub

End Class

Public Module Module_Form_Status

    Public _Form_Status As Form_Status

    ''' <summary>Adds a line to the status window, shown on first use. A leading #C (error), #S (note)
    ''' or #P (warning) gives the line its colour and is not shown.</summary>
    Public Sub Form_Status_Dodaj_Opis(opis As String, pogrub As Boolean, dane As String, zapisz As Boolean, wyczysc As Boolean)
        If _Form_Status Is Nothing OrElse _Form_Status.IsDisposed Then _Form_Status = New Form_Status
        _Form_Status.Show()
        Dim kolor = Color.Black
        Select Case Left(opis, 2)
            Case "#C" : kolor = Color.Red
            Case "#S" : kolor = Color.Gray
            Case "#P" : kolor = Color.DarkOrange
        End Select
        If kolor <> Color.Black Then opis = opis.Substring(2)
        Dim w = _Form_Status.LV_Opis.Items.Add(opis)
        w.ForeColor = kolor
        w.EnsureVisible()
    End Sub

End Module
