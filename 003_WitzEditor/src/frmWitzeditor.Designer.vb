<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWitzeditor
    Inherits System.Windows.Forms.Form
#Region "Vom Windows Form-Designer generierter Code"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub
    'Das Formular überschreibt den Löschvorgang der Basisklasse und führt private Bereinigungen durch.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtWitz = New System.Windows.Forms.TextBox
        Me.trbWitze = New System.Windows.Forms.TrackBar
        Me.cmdWitzNeu = New System.Windows.Forms.Button
        Me.cmdWitzEntfernen = New System.Windows.Forms.Button
        Me.cmdSpeichern = New System.Windows.Forms.Button
        Me.cmdSpracheNeu = New System.Windows.Forms.Button
        Me.cmdSpracheEntfernen = New System.Windows.Forms.Button
        Me.cmbSprache = New System.Windows.Forms.ComboBox
        Me.cmdZurück = New System.Windows.Forms.Button
        Me.cmdVor = New System.Windows.Forms.Button
        Me.lblWitzNummer = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdSuchen = New System.Windows.Forms.Button
        CType(Me.trbWitze, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtWitz
        '
        Me.txtWitz.AcceptsReturn = True
        Me.txtWitz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWitz.Enabled = False
        Me.txtWitz.Location = New System.Drawing.Point(12, 39)
        Me.txtWitz.Multiline = True
        Me.txtWitz.Name = "txtWitz"
        Me.txtWitz.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWitz.Size = New System.Drawing.Size(399, 173)
        Me.txtWitz.TabIndex = 3
        '
        'trbWitze
        '
        Me.trbWitze.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trbWitze.Enabled = False
        Me.trbWitze.Location = New System.Drawing.Point(43, 218)
        Me.trbWitze.Maximum = 1
        Me.trbWitze.Minimum = 1
        Me.trbWitze.Name = "trbWitze"
        Me.trbWitze.Size = New System.Drawing.Size(337, 34)
        Me.trbWitze.TabIndex = 10
        Me.trbWitze.Value = 1
        '
        'cmdWitzNeu
        '
        Me.cmdWitzNeu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdWitzNeu.Enabled = False
        Me.cmdWitzNeu.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdWitzNeu.Location = New System.Drawing.Point(417, 39)
        Me.cmdWitzNeu.Name = "cmdWitzNeu"
        Me.cmdWitzNeu.Size = New System.Drawing.Size(104, 23)
        Me.cmdWitzNeu.TabIndex = 4
        Me.cmdWitzNeu.Tag = "NeuerWitz"
        Me.cmdWitzNeu.Text = "Neuer Witz"
        Me.cmdWitzNeu.UseVisualStyleBackColor = True
        '
        'cmdWitzEntfernen
        '
        Me.cmdWitzEntfernen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdWitzEntfernen.Enabled = False
        Me.cmdWitzEntfernen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdWitzEntfernen.Location = New System.Drawing.Point(417, 68)
        Me.cmdWitzEntfernen.Name = "cmdWitzEntfernen"
        Me.cmdWitzEntfernen.Size = New System.Drawing.Size(104, 23)
        Me.cmdWitzEntfernen.TabIndex = 5
        Me.cmdWitzEntfernen.Tag = "msgWitzEntfernenCaption"
        Me.cmdWitzEntfernen.Text = "Witz entfernen"
        Me.cmdWitzEntfernen.UseVisualStyleBackColor = True
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSpeichern.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSpeichern.Location = New System.Drawing.Point(417, 163)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(104, 23)
        Me.cmdSpeichern.TabIndex = 7
        Me.cmdSpeichern.Tag = "mnuSpeichern"
        Me.cmdSpeichern.Text = "Speichern"
        Me.cmdSpeichern.UseVisualStyleBackColor = True
        '
        'cmdSpracheNeu
        '
        Me.cmdSpracheNeu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSpracheNeu.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSpracheNeu.Location = New System.Drawing.Point(231, 10)
        Me.cmdSpracheNeu.Name = "cmdSpracheNeu"
        Me.cmdSpracheNeu.Size = New System.Drawing.Size(95, 23)
        Me.cmdSpracheNeu.TabIndex = 1
        Me.cmdSpracheNeu.Tag = "msgNeueSprache"
        Me.cmdSpracheNeu.Text = "Neue Sprache"
        Me.cmdSpracheNeu.UseVisualStyleBackColor = True
        '
        'cmdSpracheEntfernen
        '
        Me.cmdSpracheEntfernen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSpracheEntfernen.Enabled = False
        Me.cmdSpracheEntfernen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSpracheEntfernen.Location = New System.Drawing.Point(332, 10)
        Me.cmdSpracheEntfernen.Name = "cmdSpracheEntfernen"
        Me.cmdSpracheEntfernen.Size = New System.Drawing.Size(104, 23)
        Me.cmdSpracheEntfernen.TabIndex = 2
        Me.cmdSpracheEntfernen.Tag = "msgSpracheEntfernenCaption"
        Me.cmdSpracheEntfernen.Text = "Sprache entfernen"
        Me.cmdSpracheEntfernen.UseVisualStyleBackColor = True
        '
        'cmbSprache
        '
        Me.cmbSprache.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSprache.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSprache.FormattingEnabled = True
        Me.cmbSprache.Location = New System.Drawing.Point(12, 12)
        Me.cmbSprache.Name = "cmbSprache"
        Me.cmbSprache.Size = New System.Drawing.Size(207, 21)
        Me.cmbSprache.TabIndex = 0
        '
        'cmdZurück
        '
        Me.cmdZurück.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdZurück.Enabled = False
        Me.cmdZurück.Location = New System.Drawing.Point(13, 218)
        Me.cmdZurück.Name = "cmdZurück"
        Me.cmdZurück.Size = New System.Drawing.Size(25, 23)
        Me.cmdZurück.TabIndex = 9
        Me.cmdZurück.Text = "<"
        Me.cmdZurück.UseVisualStyleBackColor = True
        '
        'cmdVor
        '
        Me.cmdVor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdVor.Enabled = False
        Me.cmdVor.Location = New System.Drawing.Point(386, 218)
        Me.cmdVor.Name = "cmdVor"
        Me.cmdVor.Size = New System.Drawing.Size(25, 23)
        Me.cmdVor.TabIndex = 11
        Me.cmdVor.Text = ">"
        Me.cmdVor.UseVisualStyleBackColor = True
        '
        'lblWitzNummer
        '
        Me.lblWitzNummer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWitzNummer.Location = New System.Drawing.Point(40, 248)
        Me.lblWitzNummer.Name = "lblWitzNummer"
        Me.lblWitzNummer.Size = New System.Drawing.Size(358, 23)
        Me.lblWitzNummer.TabIndex = 10
        Me.lblWitzNummer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(417, 192)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(104, 23)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Tag = "Schließen"
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdSuchen
        '
        Me.cmdSuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSuchen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSuchen.Location = New System.Drawing.Point(417, 120)
        Me.cmdSuchen.Name = "cmdSuchen"
        Me.cmdSuchen.Size = New System.Drawing.Size(104, 23)
        Me.cmdSuchen.TabIndex = 6
        Me.cmdSuchen.Tag = "Suchen"
        Me.cmdSuchen.Text = "Suchen"
        Me.cmdSuchen.UseVisualStyleBackColor = True
        '
        'frmWitzeditor
        '
        Me.AcceptButton = Me.cmdSpeichern
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(526, 270)
        Me.Controls.Add(Me.cmdSuchen)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblWitzNummer)
        Me.Controls.Add(Me.cmdVor)
        Me.Controls.Add(Me.cmdZurück)
        Me.Controls.Add(Me.cmbSprache)
        Me.Controls.Add(Me.cmdSpracheEntfernen)
        Me.Controls.Add(Me.cmdSpracheNeu)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.cmdWitzEntfernen)
        Me.Controls.Add(Me.cmdWitzNeu)
        Me.Controls.Add(Me.trbWitze)
        Me.Controls.Add(Me.txtWitz)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(407, 258)
        Me.Name = "frmWitzeditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "msgWitzeditor"
        Me.Text = "Witzeditor"
        CType(Me.trbWitze, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtWitz As System.Windows.Forms.TextBox
    Friend WithEvents trbWitze As System.Windows.Forms.TrackBar
    Friend WithEvents cmdWitzNeu As System.Windows.Forms.Button
    Friend WithEvents cmdWitzEntfernen As System.Windows.Forms.Button
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents cmdSpracheNeu As System.Windows.Forms.Button
    Friend WithEvents cmdSpracheEntfernen As System.Windows.Forms.Button
    Friend WithEvents cmbSprache As System.Windows.Forms.ComboBox
    Friend WithEvents cmdZurück As System.Windows.Forms.Button
    Friend WithEvents cmdVor As System.Windows.Forms.Button
    Friend WithEvents lblWitzNummer As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSuchen As System.Windows.Forms.Button
#End Region

End Class
