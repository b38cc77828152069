Imports ALVEDOR.Basics.Controls
Namespace UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WartungsvertragsConverter
    Inherits bnNETForm.clsBnNETForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WartungsvertragsConverter))
        Me.lblVortext = New System.Windows.Forms.Label()
        Me.lblWarnung = New System.Windows.Forms.Label()
        Me.lblKonfiguration = New System.Windows.Forms.Label()
        Me.cbRechnungstext = New System.Windows.Forms.CheckBox()
        Me.cbZahlungskonditionsnummer = New System.Windows.Forms.CheckBox()
        Me.cbPositionstext = New System.Windows.Forms.CheckBox()
        Me.lblPositionstext = New System.Windows.Forms.Label()
        Me.tbKurztext1 = New System.Windows.Forms.TextBox()
        Me.tbKurztext2 = New System.Windows.Forms.TextBox()
        Me.lblAnzahlVertraegeText = New System.Windows.Forms.Label()
        Me.lblAnzahlVertraege = New System.Windows.Forms.Label()
        Me.btnKonvertierungStarten = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnEditZahlungsKonditionen = New System.Windows.Forms.Button()
        Me.lblZahlungskondition = New System.Windows.Forms.Label()
        Me.tbKostenart = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSchließen = New ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton()
        Me.btnEditKostenart = New System.Windows.Forms.Button()
        Me.errorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtKonditionsnummer = New System.Windows.Forms.TextBox()
        Me.lblKurztext1 = New System.Windows.Forms.Label()
        Me.lblKurztext2 = New System.Windows.Forms.Label()
        Me.lblStatusErweitert = New System.Windows.Forms.Label()
        Me.lblAnzahlVertraegeMitStatusErweitert = New System.Windows.Forms.Label()
        Me.lblVertraegeOhneRechnungstext = New System.Windows.Forms.Label()
        Me.lblAnzahlVertraegeOhneRechnungstext = New System.Windows.Forms.Label()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVortext
        '
        Me.lblVortext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVortext.Location = New System.Drawing.Point(12, 20)
        Me.lblVortext.Name = "lblVortext"
        Me.lblVortext.Size = New System.Drawing.Size(700, 128)
        Me.lblVortext.TabIndex = 17
        Me.lblVortext.Text = resources.GetString("lblVortext.Text")
        '
        'lblWarnung
        '
        Me.lblWarnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarnung.ForeColor = System.Drawing.Color.Red
        Me.lblWarnung.Location = New System.Drawing.Point(12, 148)
        Me.lblWarnung.Name = "lblWarnung"
        Me.lblWarnung.Size = New System.Drawing.Size(700, 128)
        Me.lblWarnung.TabIndex = 18
        Me.lblWarnung.Text = resources.GetString("lblWarnung.Text")
        '
        'lblKonfiguration
        '
        Me.lblKonfiguration.AutoSize = True
        Me.lblKonfiguration.Location = New System.Drawing.Point(15, 281)
        Me.lblKonfiguration.Name = "lblKonfiguration"
        Me.lblKonfiguration.Size = New System.Drawing.Size(248, 13)
        Me.lblKonfiguration.TabIndex = 19
        Me.lblKonfiguration.Text = "Positionstext für die neue manuelle Vertragsposition"
        '
        'cbRechnungstext
        '
        Me.cbRechnungstext.AutoSize = True
        Me.cbRechnungstext.Location = New System.Drawing.Point(18, 301)
        Me.cbRechnungstext.Name = "cbRechnungstext"
        Me.cbRechnungstext.Size = New System.Drawing.Size(406, 17)
        Me.cbRechnungstext.TabIndex = 20
        Me.cbRechnungstext.Text = "bisherigen Rechnungstext als Textposition vor die Abrechnungsposition einfügen"
        Me.cbRechnungstext.UseVisualStyleBackColor = True
        '
        'cbZahlungskonditionsnummer
        '
        Me.cbZahlungskonditionsnummer.AutoSize = True
        Me.cbZahlungskonditionsnummer.Location = New System.Drawing.Point(18, 324)
        Me.cbZahlungskonditionsnummer.Name = "cbZahlungskonditionsnummer"
        Me.cbZahlungskonditionsnummer.Size = New System.Drawing.Size(278, 17)
        Me.cbZahlungskonditionsnummer.TabIndex = 21
        Me.cbZahlungskonditionsnummer.Text = "generelle Zahlungskonditionsnummer für alle Verträge"
        Me.cbZahlungskonditionsnummer.UseVisualStyleBackColor = True
        '
        'cbPositionstext
        '
        Me.cbPositionstext.AutoSize = True
        Me.cbPositionstext.Location = New System.Drawing.Point(18, 347)
        Me.cbPositionstext.Name = "cbPositionstext"
        Me.cbPositionstext.Size = New System.Drawing.Size(346, 17)
        Me.cbPositionstext.TabIndex = 22
        Me.cbPositionstext.Text = "Positionstext individuell anstelle ""Vertragspauschale gemäß Vertrag"""
        Me.cbPositionstext.UseVisualStyleBackColor = True
        '
        'lblPositionstext
        '
        Me.lblPositionstext.AutoSize = True
        Me.lblPositionstext.Location = New System.Drawing.Point(79, 377)
        Me.lblPositionstext.Name = "lblPositionstext"
        Me.lblPositionstext.Size = New System.Drawing.Size(327, 13)
        Me.lblPositionstext.TabIndex = 23
        Me.lblPositionstext.Text = "Positionstext individuell anstelle ""Vertragspauschale gemäß Vertrag"""
        '
        'tbKurztext1
        '
        Me.tbKurztext1.Location = New System.Drawing.Point(82, 402)
        Me.tbKurztext1.Name = "tbKurztext1"
        Me.tbKurztext1.Size = New System.Drawing.Size(232, 20)
        Me.tbKurztext1.TabIndex = 24
        '
        'tbKurztext2
        '
        Me.tbKurztext2.Location = New System.Drawing.Point(82, 428)
        Me.tbKurztext2.Name = "tbKurztext2"
        Me.tbKurztext2.Size = New System.Drawing.Size(232, 20)
        Me.tbKurztext2.TabIndex = 25
        '
        'lblAnzahlVertraegeText
        '
        Me.lblAnzahlVertraegeText.AutoSize = True
        Me.lblAnzahlVertraegeText.Location = New System.Drawing.Point(12, 473)
        Me.lblAnzahlVertraegeText.Name = "lblAnzahlVertraegeText"
        Me.lblAnzahlVertraegeText.Size = New System.Drawing.Size(124, 13)
        Me.lblAnzahlVertraegeText.TabIndex = 26
        Me.lblAnzahlVertraegeText.Text = "Anzahl Verträge erkannt:"
        '
        'lblAnzahlVertraege
        '
        Me.lblAnzahlVertraege.AutoSize = True
        Me.lblAnzahlVertraege.Location = New System.Drawing.Point(184, 473)
        Me.lblAnzahlVertraege.Name = "lblAnzahlVertraege"
        Me.lblAnzahlVertraege.Size = New System.Drawing.Size(10, 13)
        Me.lblAnzahlVertraege.TabIndex = 28
        Me.lblAnzahlVertraege.Text = "-"
        '
        'btnKonvertierungStarten
        '
        Me.btnKonvertierungStarten.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKonvertierungStarten.BackColor = System.Drawing.Color.Red
        Me.btnKonvertierungStarten.bnAnzahl = Nothing
        Me.btnKonvertierungStarten.bnImage = CType(resources.GetObject("btnKonvertierungStarten.bnImage"), System.Drawing.Bitmap)
        Me.btnKonvertierungStarten.bnImageDisabled = CType(resources.GetObject("btnKonvertierungStarten.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnKonvertierungStarten.bnImageDown = CType(resources.GetObject("btnKonvertierungStarten.bnImageDown"), System.Drawing.Bitmap)
        Me.btnKonvertierungStarten.bnLizenzVorhanden = True
        Me.btnKonvertierungStarten.bnLogikVorhanden = True
        Me.btnKonvertierungStarten.bnParentButton = Nothing
        Me.btnKonvertierungStarten.bnPositionierung = Global.ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.zentriert
        Me.btnKonvertierungStarten.bnRechtVorhanden = True
        Me.btnKonvertierungStarten.bnStandardButton = Global.ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Bestaetigen
        Me.btnKonvertierungStarten.CausesValidation = False
        Me.btnKonvertierungStarten.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnKonvertierungStarten.IsDefault = False
        Me.btnKonvertierungStarten.Location = New System.Drawing.Point(783, 475)
        Me.btnKonvertierungStarten.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnKonvertierungStarten.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnKonvertierungStarten.Name = "btnKonvertierungStarten"
        Me.btnKonvertierungStarten.Size = New System.Drawing.Size(113, 29)
        Me.btnKonvertierungStarten.TabIndex = 164
        Me.btnKonvertierungStarten.TabStop = False
        Me.btnKonvertierungStarten.Text = "Starten"
        '
        'btnEditZahlungsKonditionen
        '
        Me.btnEditZahlungsKonditionen.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditZahlungsKonditionen.Location = New System.Drawing.Point(472, 322)
        Me.btnEditZahlungsKonditionen.Name = "btnEditZahlungsKonditionen"
        Me.btnEditZahlungsKonditionen.Size = New System.Drawing.Size(25, 20)
        Me.btnEditZahlungsKonditionen.TabIndex = 165
        Me.btnEditZahlungsKonditionen.Text = "..."
        Me.btnEditZahlungsKonditionen.UseVisualStyleBackColor = True
        '
        'lblZahlungskondition
        '
        Me.lblZahlungskondition.Location = New System.Drawing.Point(334, 325)
        Me.lblZahlungskondition.Name = "lblZahlungskondition"
        Me.lblZahlungskondition.Size = New System.Drawing.Size(94, 17)
        Me.lblZahlungskondition.TabIndex = 166
        Me.lblZahlungskondition.Text = "Zahlungskondition"
        Me.lblZahlungskondition.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbKostenart
        '
        Me.tbKostenart.BackColor = System.Drawing.Color.White
        Me.tbKostenart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.errorProvider.SetIconPadding(Me.tbKostenart, 30)
        Me.tbKostenart.Location = New System.Drawing.Point(344, 424)
        Me.tbKostenart.Name = "tbKostenart"
        Me.tbKostenart.ReadOnly = True
        Me.tbKostenart.Size = New System.Drawing.Size(32, 20)
        Me.tbKostenart.TabIndex = 169
        Me.tbKostenart.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(341, 405)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 17)
        Me.Label1.TabIndex = 168
        Me.Label1.Text = "Kostenart"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSchließen
        '
        Me.btnSchließen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSchließen.BackColor = System.Drawing.Color.Red
        Me.btnSchließen.bnAnzahl = Nothing
        Me.btnSchließen.bnImage = CType(resources.GetObject("btnSchließen.bnImage"), System.Drawing.Bitmap)
        Me.btnSchließen.bnImageDisabled = CType(resources.GetObject("btnSchließen.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSchließen.bnImageDown = CType(resources.GetObject("btnSchließen.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSchließen.bnLizenzVorhanden = True
        Me.btnSchließen.bnLogikVorhanden = True
        Me.btnSchließen.bnParentButton = Nothing
        Me.btnSchließen.bnPositionierung = Global.ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuPositionierung.zentriert
        Me.btnSchließen.bnRechtVorhanden = True
        Me.btnSchließen.bnStandardButton = Global.ALVEDOR.Basics.Controls.bnNETButton.clsBnNETButton.enuStandardButton.Schliessen
        Me.btnSchließen.CausesValidation = False
        Me.btnSchließen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSchließen.IsDefault = False
        Me.btnSchließen.Location = New System.Drawing.Point(783, 510)
        Me.btnSchließen.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSchließen.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSchließen.Name = "btnSchließen"
        Me.btnSchließen.Size = New System.Drawing.Size(113, 29)
        Me.btnSchließen.TabIndex = 170
        Me.btnSchließen.TabStop = False
        Me.btnSchließen.Text = "Schließen"
        '
        'btnEditKostenart
        '
        Me.btnEditKostenart.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditKostenart.Location = New System.Drawing.Point(382, 423)
        Me.btnEditKostenart.Name = "btnEditKostenart"
        Me.btnEditKostenart.Size = New System.Drawing.Size(25, 20)
        Me.btnEditKostenart.TabIndex = 171
        Me.btnEditKostenart.Text = "..."
        Me.btnEditKostenart.UseVisualStyleBackColor = True
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'txtKonditionsnummer
        '
        Me.txtKonditionsnummer.BackColor = System.Drawing.Color.White
        Me.txtKonditionsnummer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.errorProvider.SetIconPadding(Me.txtKonditionsnummer, 30)
        Me.txtKonditionsnummer.Location = New System.Drawing.Point(434, 322)
        Me.txtKonditionsnummer.Name = "txtKonditionsnummer"
        Me.txtKonditionsnummer.Size = New System.Drawing.Size(32, 20)
        Me.txtKonditionsnummer.TabIndex = 172
        Me.txtKonditionsnummer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKurztext1
        '
        Me.lblKurztext1.AutoSize = True
        Me.lblKurztext1.Location = New System.Drawing.Point(19, 405)
        Me.lblKurztext1.Name = "lblKurztext1"
        Me.lblKurztext1.Size = New System.Drawing.Size(57, 13)
        Me.lblKurztext1.TabIndex = 173
        Me.lblKurztext1.Text = "Kurztext 1:"
        '
        'lblKurztext2
        '
        Me.lblKurztext2.AutoSize = True
        Me.lblKurztext2.Location = New System.Drawing.Point(19, 431)
        Me.lblKurztext2.Name = "lblKurztext2"
        Me.lblKurztext2.Size = New System.Drawing.Size(57, 13)
        Me.lblKurztext2.TabIndex = 174
        Me.lblKurztext2.Text = "Kurztext 2:"
        '
        'lblStatusErweitert
        '
        Me.lblStatusErweitert.AutoSize = True
        Me.lblStatusErweitert.Location = New System.Drawing.Point(240, 473)
        Me.lblStatusErweitert.Name = "lblStatusErweitert"
        Me.lblStatusErweitert.Size = New System.Drawing.Size(132, 13)
        Me.lblStatusErweitert.TabIndex = 175
        Me.lblStatusErweitert.Text = "davon mit Status erweitert:"
        '
        'lblAnzahlVertraegeMitStatusErweitert
        '
        Me.lblAnzahlVertraegeMitStatusErweitert.AutoSize = True
        Me.lblAnzahlVertraegeMitStatusErweitert.Location = New System.Drawing.Point(378, 473)
        Me.lblAnzahlVertraegeMitStatusErweitert.Name = "lblAnzahlVertraegeMitStatusErweitert"
        Me.lblAnzahlVertraegeMitStatusErweitert.Size = New System.Drawing.Size(10, 13)
        Me.lblAnzahlVertraegeMitStatusErweitert.TabIndex = 176
        Me.lblAnzahlVertraegeMitStatusErweitert.Text = "-"
        '
        'lblVertraegeOhneRechnungstext
        '
        Me.lblVertraegeOhneRechnungstext.AutoSize = True
        Me.lblVertraegeOhneRechnungstext.Location = New System.Drawing.Point(431, 301)
        Me.lblVertraegeOhneRechnungstext.Name = "lblVertraegeOhneRechnungstext"
        Me.lblVertraegeOhneRechnungstext.Size = New System.Drawing.Size(187, 13)
        Me.lblVertraegeOhneRechnungstext.TabIndex = 177
        Me.lblVertraegeOhneRechnungstext.Text = "Anzahl Verträge ohne Rechnungstext:"
        '
        'lblAnzahlVertraegeOhneRechnungstext
        '
        Me.lblAnzahlVertraegeOhneRechnungstext.AutoSize = True
        Me.lblAnzahlVertraegeOhneRechnungstext.Location = New System.Drawing.Point(624, 301)
        Me.lblAnzahlVertraegeOhneRechnungstext.Name = "lblAnzahlVertraegeOhneRechnungstext"
        Me.lblAnzahlVertraegeOhneRechnungstext.Size = New System.Drawing.Size(10, 13)
        Me.lblAnzahlVertraegeOhneRechnungstext.TabIndex = 178
        Me.lblAnzahlVertraegeOhneRechnungstext.Text = "-"
        '
        'WartungsvertragsConverter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(901, 551)
        Me.Controls.Add(Me.lblAnzahlVertraegeOhneRechnungstext)
        Me.Controls.Add(Me.lblVertraegeOhneRechnungstext)
        Me.Controls.Add(Me.lblAnzahlVertraegeMitStatusErweitert)
        Me.Controls.Add(Me.lblStatusErweitert)
        Me.Controls.Add(Me.lblKurztext2)
        Me.Controls.Add(Me.lblKurztext1)
        Me.Controls.Add(Me.txtKonditionsnummer)
        Me.Controls.Add(Me.btnEditKostenart)
        Me.Controls.Add(Me.btnSchließen)
        Me.Controls.Add(Me.tbKostenart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnEditZahlungsKonditionen)
        Me.Controls.Add(Me.lblZahlungskondition)
        Me.Controls.Add(Me.btnKonvertierungStarten)
        Me.Controls.Add(Me.lblAnzahlVertraege)
        Me.Controls.Add(Me.lblAnzahlVertraegeText)
        Me.Controls.Add(Me.tbKurztext2)
        Me.Controls.Add(Me.tbKurztext1)
        Me.Controls.Add(Me.lblPositionstext)
        Me.Controls.Add(Me.cbPositionstext)
        Me.Controls.Add(Me.cbZahlungskonditionsnummer)
        Me.Controls.Add(Me.cbRechnungstext)
        Me.Controls.Add(Me.lblKonfiguration)
        Me.Controls.Add(Me.lblWarnung)
        Me.Controls.Add(Me.lblVortext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "WartungsvertragsConverter"
        Me.Text = "Umstellungswerkzeug Wartungsverträge auf erweitertes Format"
        Me.Controls.SetChildIndex(Me.lblVortext, 0)
        Me.Controls.SetChildIndex(Me.lblWarnung, 0)
        Me.Controls.SetChildIndex(Me.lblKonfiguration, 0)
        Me.Controls.SetChildIndex(Me.cbRechnungstext, 0)
        Me.Controls.SetChildIndex(Me.cbZahlungskonditionsnummer, 0)
        Me.Controls.SetChildIndex(Me.cbPositionstext, 0)
        Me.Controls.SetChildIndex(Me.lblPositionstext, 0)
        Me.Controls.SetChildIndex(Me.tbKurztext1, 0)
        Me.Controls.SetChildIndex(Me.tbKurztext2, 0)
        Me.Controls.SetChildIndex(Me.lblAnzahlVertraegeText, 0)
        Me.Controls.SetChildIndex(Me.lblAnzahlVertraege, 0)
        Me.Controls.SetChildIndex(Me.btnKonvertierungStarten, 0)
        Me.Controls.SetChildIndex(Me.lblZahlungskondition, 0)
        Me.Controls.SetChildIndex(Me.btnEditZahlungsKonditionen, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.tbKostenart, 0)
        Me.Controls.SetChildIndex(Me.btnSchließen, 0)
        Me.Controls.SetChildIndex(Me.btnEditKostenart, 0)
        Me.Controls.SetChildIndex(Me.txtKonditionsnummer, 0)
        Me.Controls.SetChildIndex(Me.lblKurztext1, 0)
        Me.Controls.SetChildIndex(Me.lblKurztext2, 0)
        Me.Controls.SetChildIndex(Me.lblStatusErweitert, 0)
        Me.Controls.SetChildIndex(Me.lblAnzahlVertraegeMitStatusErweitert, 0)
        Me.Controls.SetChildIndex(Me.lblVertraegeOhneRechnungstext, 0)
        Me.Controls.SetChildIndex(Me.lblAnzahlVertraegeOhneRechnungstext, 0)
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblVortext As System.Windows.Forms.Label
    Friend WithEvents lblWarnung As System.Windows.Forms.Label
    Friend WithEvents lblKonfiguration As System.Windows.Forms.Label
    Friend WithEvents cbRechnungstext As System.Windows.Forms.CheckBox
    Friend WithEvents cbZahlungskonditionsnummer As System.Windows.Forms.CheckBox
    Friend WithEvents cbPositionstext As System.Windows.Forms.CheckBox
    Friend WithEvents lblPositionstext As System.Windows.Forms.Label
    Friend WithEvents tbKurztext1 As System.Windows.Forms.TextBox
    Friend WithEvents tbKurztext2 As System.Windows.Forms.TextBox
    Friend WithEvents lblAnzahlVertraegeText As System.Windows.Forms.Label
    Friend WithEvents lblAnzahlVertraege As System.Windows.Forms.Label
    Friend WithEvents btnKonvertierungStarten As bnNETButton.clsBnNETButton
    Friend WithEvents btnEditZahlungsKonditionen As System.Windows.Forms.Button
    Friend WithEvents lblZahlungskondition As System.Windows.Forms.Label
    Friend WithEvents tbKostenart As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSchließen As bnNETButton.clsBnNETButton
    Friend WithEvents btnEditKostenart As System.Windows.Forms.Button
    Friend WithEvents errorProvider As Windows.Forms.ErrorProvider
    Friend WithEvents txtKonditionsnummer As Windows.Forms.TextBox
    Friend WithEvents lblKurztext2 As Windows.Forms.Label
    Friend WithEvents lblKurztext1 As Windows.Forms.Label
    Friend WithEvents lblAnzahlVertraegeMitStatusErweitert As Windows.Forms.Label
    Friend WithEvents lblStatusErweitert As Windows.Forms.Label
    Friend WithEvents lblAnzahlVertraegeOhneRechnungstext As Windows.Forms.Label
    Friend WithEvents lblVertraegeOhneRechnungstext As Windows.Forms.Label
End Class
End Namespace
