<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbURL = New System.Windows.Forms.TextBox()
        Me.tbAPI = New System.Windows.Forms.TextBox()
        Me.tbAusgabe = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.btnAuftragErstellen = New System.Windows.Forms.Button()
        Me.btnAuftragLoeschen = New System.Windows.Forms.Button()
        Me.btnAuftragBearbeiten = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(669, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(317, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Abruf Aufträge"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "URL"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(311, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "API-Hash"
        '
        'tbURL
        '
        Me.tbURL.Location = New System.Drawing.Point(48, 10)
        Me.tbURL.Name = "tbURL"
        Me.tbURL.Size = New System.Drawing.Size(257, 20)
        Me.tbURL.TabIndex = 3
        '
        'tbAPI
        '
        Me.tbAPI.Location = New System.Drawing.Point(369, 10)
        Me.tbAPI.Name = "tbAPI"
        Me.tbAPI.Size = New System.Drawing.Size(294, 20)
        Me.tbAPI.TabIndex = 4
        '
        'tbAusgabe
        '
        Me.tbAusgabe.Location = New System.Drawing.Point(12, 93)
        Me.tbAusgabe.Multiline = True
        Me.tbAusgabe.Name = "tbAusgabe"
        Me.tbAusgabe.Size = New System.Drawing.Size(651, 272)
        Me.tbAusgabe.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Ausgabe:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(669, 67)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(317, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Abruf Auftrag-Pauschalbuchungen Summen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(669, 96)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(317, 23)
        Me.Button3.TabIndex = 8
        Me.Button3.Text = "Abruf Auftrag-Stempelungen Summen"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(669, 36)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(317, 23)
        Me.Button4.TabIndex = 9
        Me.Button4.Text = "Abruf Aktivitäten"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'btnAuftragErstellen
        '
        Me.btnAuftragErstellen.Location = New System.Drawing.Point(669, 195)
        Me.btnAuftragErstellen.Name = "btnAuftragErstellen"
        Me.btnAuftragErstellen.Size = New System.Drawing.Size(126, 23)
        Me.btnAuftragErstellen.TabIndex = 12
        Me.btnAuftragErstellen.Text = "Auftrag anlegen"
        Me.btnAuftragErstellen.UseVisualStyleBackColor = True
        '
        'btnAuftragLoeschen
        '
        Me.btnAuftragLoeschen.Location = New System.Drawing.Point(669, 253)
        Me.btnAuftragLoeschen.Name = "btnAuftragLoeschen"
        Me.btnAuftragLoeschen.Size = New System.Drawing.Size(317, 23)
        Me.btnAuftragLoeschen.TabIndex = 11
        Me.btnAuftragLoeschen.Text = "Auftrag löschen"
        Me.btnAuftragLoeschen.UseVisualStyleBackColor = True
        '
        'btnAuftragBearbeiten
        '
        Me.btnAuftragBearbeiten.Location = New System.Drawing.Point(669, 224)
        Me.btnAuftragBearbeiten.Name = "btnAuftragBearbeiten"
        Me.btnAuftragBearbeiten.Size = New System.Drawing.Size(317, 23)
        Me.btnAuftragBearbeiten.TabIndex = 10
        Me.btnAuftragBearbeiten.Text = "Auftrag bearbeiten"
        Me.btnAuftragBearbeiten.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(669, 166)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(317, 23)
        Me.Button5.TabIndex = 13
        Me.Button5.Text = "Auftrag JSON erstellen"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(801, 195)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(185, 23)
        Me.Button6.TabIndex = 14
        Me.Button6.Text = "Auftrag-ID abrufen (wenn angelegt)"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1029, 377)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.btnAuftragErstellen)
        Me.Controls.Add(Me.btnAuftragLoeschen)
        Me.Controls.Add(Me.btnAuftragBearbeiten)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbAusgabe)
        Me.Controls.Add(Me.tbAPI)
        Me.Controls.Add(Me.tbURL)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "belritro REST-DEMO"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbURL As System.Windows.Forms.TextBox
    Friend WithEvents tbAPI As System.Windows.Forms.TextBox
    Friend WithEvents tbAusgabe As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents btnAuftragErstellen As System.Windows.Forms.Button
    Friend WithEvents btnAuftragLoeschen As System.Windows.Forms.Button
    Friend WithEvents btnAuftragBearbeiten As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
End Class
