<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSuchen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSuchen))
        Me.cmdSuchen = New System.Windows.Forms.Button()
        Me.txtSuchWort = New System.Windows.Forms.TextBox()
        Me.lstSuchen = New System.Windows.Forms.ListBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdSuchen
        '
        Me.cmdSuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSuchen.Location = New System.Drawing.Point(258, 10)
        Me.cmdSuchen.Name = "cmdSuchen"
        Me.cmdSuchen.Size = New System.Drawing.Size(75, 23)
        Me.cmdSuchen.TabIndex = 1
        Me.cmdSuchen.Tag = "Suchen"
        Me.cmdSuchen.Text = "Suchen"
        Me.cmdSuchen.UseVisualStyleBackColor = True
        '
        'txtSuchWort
        '
        Me.txtSuchWort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSuchWort.Location = New System.Drawing.Point(12, 12)
        Me.txtSuchWort.Name = "txtSuchWort"
        Me.txtSuchWort.Size = New System.Drawing.Size(240, 20)
        Me.txtSuchWort.TabIndex = 0
        '
        'lstSuchen
        '
        Me.lstSuchen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSuchen.FormattingEnabled = True
        Me.lstSuchen.HorizontalScrollbar = True
        Me.lstSuchen.Location = New System.Drawing.Point(12, 51)
        Me.lstSuchen.Name = "lstSuchen"
        Me.lstSuchen.Size = New System.Drawing.Size(321, 316)
        Me.lstSuchen.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 35)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(37, 13)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Tag = "...,...,Status"
        Me.lblStatus.Text = "Status"
        '
        'frmSuchen
        '
        Me.AcceptButton = Me.cmdSuchen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(345, 373)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lstSuchen)
        Me.Controls.Add(Me.txtSuchWort)
        Me.Controls.Add(Me.cmdSuchen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmSuchen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "WitzeSuchen"
        Me.Text = "Witze Suchen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSuchen As System.Windows.Forms.Button
    Friend WithEvents txtSuchWort As System.Windows.Forms.TextBox
    Friend WithEvents lstSuchen As System.Windows.Forms.ListBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
