Imports System.IO
Imports System.Reflection
Imports JK_ImportVAT_ORLEN_Flota

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a copy of the sample company, the program's main form and answers to the
''' modal windows it opens.
''' </summary>
Module Pomoc

    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "JK_Testy_" & Guid.NewGuid.ToString("N"))
    Friend ReadOnly Dane As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    ''' <summary>A new copy of the sample company, which CDN_FIRMY points at.</summary>
    Friend Sub NowaFirma()
        Directory.CreateDirectory(Folder)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Firmy", "DEMO.xml"), Path.Combine(Folder, "DEMO.xml"), True)
        Environment.SetEnvironmentVariable("CDN_FIRMY", Folder)
    End Sub

    ''' <summary>The main form as the program creates it: its default instance, shown.</summary>
    Friend Function Glowna() As Form1
        If Environment.GetEnvironmentVariable("CDN_FIRMY") <> Folder Then NowaFirma()
        Dim f = JK_ImportVAT_ORLEN_Flota.My.MyProject.Forms.Form1
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Runs akcja and answers each modal window it opens: a file dialog gets plik and opens it, a
    ''' message is closed. Returns the messages as "title: text" (Mono's message window keeps its text
    ''' in msgbox_text).
    ''' </summary>
    Friend Function Odpowiadaj(akcja As Action, Optional plik As String = Nothing) As List(Of String)
        Dim komunikaty As New List(Of String)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each o In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       Dim nazwa = o.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.Text = "*.xls")
                                       If nazwa IsNot Nothing Then
                                           nazwa.Text = plik
                                       Else
                                           komunikaty.Add(o.Text & ": " & o.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o))
                                       End If
                                       o.Controls.OfType(Of Button).First(Function(b) b.Text = If(nazwa Is Nothing, "OK", "Open")).PerformClick()
                                   Next
                               End Sub
            t.Start()
            akcja()
        End Using
        Return komunikaty
    End Function

End Module
