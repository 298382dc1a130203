<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWitz
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.txtWitz = New System.Windows.Forms.TextBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmbSprache = New System.Windows.Forms.ComboBox()
        Me.cmdNächster = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtWitz
        '
        Me.txtWitz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWitz.Location = New System.Drawing.Point(12, 39)
        Me.txtWitz.Multiline = True
        Me.txtWitz.Name = "txtWitz"
        Me.txtWitz.ReadOnly = True
        Me.txtWitz.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWitz.Size = New System.Drawing.Size(319, 144)
        Me.txtWitz.TabIndex = 0
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(12, 189)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 1
        Me.cmdOk.Tag = "Ok"
        Me.cmdOk.Text = "O&k"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmbSprache
        '
        Me.cmbSprache.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSprache.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSprache.FormattingEnabled = True
        Me.cmbSprache.Location = New System.Drawing.Point(12, 12)
        Me.cmbSprache.Name = "cmbSprache"
        Me.cmbSprache.Size = New System.Drawing.Size(319, 21)
        Me.cmbSprache.TabIndex = 3
        '
        'cmdNächster
        '
        Me.cmdNächster.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNächster.Location = New System.Drawing.Point(256, 189)
        Me.cmdNächster.Name = "cmdNächster"
        Me.cmdNächster.Size = New System.Drawing.Size(75, 23)
        Me.cmdNächster.TabIndex = 2
        Me.cmdNächster.Tag = "Nächster"
        Me.cmdNächster.Text = "Nächster"
        Me.cmdNächster.UseVisualStyleBackColor = True
        '
        'frmWitz
        '
        Me.AcceptButton = Me.cmdNächster
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdOk
        Me.ClientSize = New System.Drawing.Size(343, 224)
        Me.Controls.Add(Me.cmdNächster)
        Me.Controls.Add(Me.cmbSprache)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.txtWitz)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(340, 243)
        Me.Name = "frmWitz"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "Witz"
        Me.Text = "Witz"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtWitz As System.Windows.Forms.TextBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmbSprache As System.Windows.Forms.ComboBox
    Friend WithEvents cmdNächster As System.Windows.Forms.Button

End Class
