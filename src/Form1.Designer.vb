<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Button_Wczytaj = New System.Windows.Forms.Button
        Me.Button_Zapisz = New System.Windows.Forms.Button
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton_Nieokreslony = New System.Windows.Forms.RadioButton
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBox_Bazy_Wielofirmowosc = New System.Windows.Forms.ComboBox
        Me.CheckBox_GrupujParagon = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        _Form_Opcje.Location = New System.Drawing.Point(88, 88)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "*.csv"
        Me.OpenFileDialog1.Filter = "Plik CSV|*.csv"
        '
        'Button_Wczytaj
        '
        Me.Button_Wczytaj.BackgroundImage = CType(resources.GetObject("Button_Wczytaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wczytaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wczytaj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wczytaj.Image = CType(resources.GetObject("Button_Wczytaj.Image"), System.Drawing.Image)
        Me.Button_Wczytaj.Location = New System.Drawing.Point(12, 68)
        Me.Button_Wczytaj.Name = "Button_Wczytaj"
        Me.Button_Wczytaj.Size = New System.Drawing.Size(398, 58)
        Me.Button_Wczytaj.TabIndex = 79
        Me.Button_Wczytaj.Text = "Otwórz plik (XLS)"
        Me.Button_Wczytaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wczytaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wczytaj.UseVisualStyleBackColor = True
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.AccessibleDescription = ""
        Me.Button_Zapisz.AccessibleName = ""
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(12, 277)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(398, 58)
        Me.Button_Zapisz.TabIndex = 78
        Me.Button_Zapisz.Text = "Zapisz do Optimy"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton1.Checked = True
        Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton1.Location = New System.Drawing.Point(37, 177)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(196, 17)
        Me.RadioButton1.TabIndex = 86
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Zakładaj brakujących kontrahentów"
        Me.RadioButton1.UseVisualStyleBackColor = False
        Me.RadioButton1.Visible = False
        '
        'RadioButton_Nieokreslony
        '
        Me.RadioButton_Nieokreslony.AutoSize = True
        Me.RadioButton_Nieokreslony.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Nieokreslony.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_Nieokreslony.Location = New System.Drawing.Point(37, 200)
        Me.RadioButton_Nieokreslony.Name = "RadioButton_Nieokreslony"
        Me.RadioButton_Nieokreslony.Size = New System.Drawing.Size(343, 17)
        Me.RadioButton_Nieokreslony.TabIndex = 87
        Me.RadioButton_Nieokreslony.Text = "Dla brakujących kontrahentów użyj kontrahenta !NIEOKREŚLONY!"
        Me.RadioButton_Nieokreslony.UseVisualStyleBackColor = False
        Me.RadioButton_Nieokreslony.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.Location = New System.Drawing.Point(37, 145)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(182, 17)
        Me.CheckBox1.TabIndex = 88
        Me.CheckBox1.Text = "Odszukuj kontrahentów po NIP-ie"
        Me.CheckBox1.UseVisualStyleBackColor = False
        Me.CheckBox1.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(17, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 89
        Me.Label1.Text = "Importuj do firmy"
        '
        'ComboBox_Bazy_Wielofirmowosc
        '
        Me.ComboBox_Bazy_Wielofirmowosc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Bazy_Wielofirmowosc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Bazy_Wielofirmowosc.FormattingEnabled = True
        Me.ComboBox_Bazy_Wielofirmowosc.Location = New System.Drawing.Point(107, 38)
        Me.ComboBox_Bazy_Wielofirmowosc.MinimumSize = New System.Drawing.Size(299, 0)
        Me.ComboBox_Bazy_Wielofirmowosc.Name = "ComboBox_Bazy_Wielofirmowosc"
        Me.ComboBox_Bazy_Wielofirmowosc.Size = New System.Drawing.Size(303, 21)
        Me.ComboBox_Bazy_Wielofirmowosc.TabIndex = 90
        '
        'CheckBox_GrupujParagon
        '
        Me.CheckBox_GrupujParagon.AutoSize = True
        Me.CheckBox_GrupujParagon.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_GrupujParagon.Enabled = False
        Me.CheckBox_GrupujParagon.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_GrupujParagon.Location = New System.Drawing.Point(37, 233)
        Me.CheckBox_GrupujParagon.Name = "CheckBox_GrupujParagon"
        Me.CheckBox_GrupujParagon.Size = New System.Drawing.Size(238, 17)
        Me.CheckBox_GrupujParagon.TabIndex = 92
        Me.CheckBox_GrupujParagon.Text = "grupuj zapisy bez NIP do jednego zapisu VAT"
        Me.CheckBox_GrupujParagon.UseVisualStyleBackColor = False
        Me.CheckBox_GrupujParagon.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 379)
        Me.Controls.Add(Me.CheckBox_GrupujParagon)
        Me.Controls.Add(Me.ComboBox_Bazy_Wielofirmowosc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.RadioButton_Nieokreslony)
        Me.Controls.Add(Me.Button_Wczytaj)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(430, 385)
        Me.MinimumSize = New System.Drawing.Size(430, 385)
        Me.Name = "Form1"
        Me.Text = "Import VAT Orlen Flota"
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.RadioButton1, 0)
        Me.Controls.SetChildIndex(Me.Button_Wczytaj, 0)
        Me.Controls.SetChildIndex(Me.RadioButton_Nieokreslony, 0)
        Me.Controls.SetChildIndex(Me.CheckBox1, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.ComboBox_Bazy_Wielofirmowosc, 0)
        Me.Controls.SetChildIndex(Me.CheckBox_GrupujParagon, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents Button_Wczytaj As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Nieokreslony As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_GrupujParagon As System.Windows.Forms.CheckBox
    Public WithEvents ComboBox_Bazy_Wielofirmowosc As System.Windows.Forms.ComboBox
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button

End Class
