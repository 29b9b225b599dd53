<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrdnerAuswahl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrdnerAuswahl))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblEinleitung = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.flp = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.btnLoadNext = New System.Windows.Forms.Button()
        Me.btnLoadPrevious = New System.Windows.Forms.Button()
        Me.lblPaging = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(559, 72)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(150, 22)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "Einstellungen übernehmen"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblEinleitung
        '
        Me.lblEinleitung.AutoSize = True
        Me.lblEinleitung.Location = New System.Drawing.Point(13, 9)
        Me.lblEinleitung.Name = "lblEinleitung"
        Me.lblEinleitung.Size = New System.Drawing.Size(0, 13)
        Me.lblEinleitung.TabIndex = 3
        '
        'flp
        '
        Me.flp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flp.AutoScroll = True
        Me.flp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.flp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flp.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flp.Location = New System.Drawing.Point(13, 63)
        Me.flp.Name = "flp"
        Me.flp.Size = New System.Drawing.Size(696, 0)
        Me.flp.TabIndex = 4
        Me.flp.WrapContents = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(721, 57)
        Me.Panel1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(698, 39)
        Me.Label1.TabIndex = 0
        '
        'lblError
        '
        Me.lblError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblError.AutoSize = True
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(13, 76)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(0, 13)
        Me.lblError.TabIndex = 6
        '
        'btnLoadNext
        '
        Me.btnLoadNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadNext.Location = New System.Drawing.Point(334, 72)
        Me.btnLoadNext.Name = "btnLoadNext"
        Me.btnLoadNext.Size = New System.Drawing.Size(124, 22)
        Me.btnLoadNext.TabIndex = 7
        Me.btnLoadNext.Text = "Weitere Syncs laden"
        Me.btnLoadNext.UseVisualStyleBackColor = True
        Me.btnLoadNext.Visible = False
        '
        'btnLoadPrevious
        '
        Me.btnLoadPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadPrevious.Location = New System.Drawing.Point(204, 72)
        Me.btnLoadPrevious.Name = "btnLoadPrevious"
        Me.btnLoadPrevious.Size = New System.Drawing.Size(124, 22)
        Me.btnLoadPrevious.TabIndex = 8
        Me.btnLoadPrevious.Text = "Vorige Syncs laden"
        Me.btnLoadPrevious.UseVisualStyleBackColor = True
        Me.btnLoadPrevious.Visible = False
        '
        'lblPaging
        '
        Me.lblPaging.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPaging.AutoSize = True
        Me.lblPaging.Location = New System.Drawing.Point(464, 76)
        Me.lblPaging.Name = "lblPaging"
        Me.lblPaging.Size = New System.Drawing.Size(89, 13)
        Me.lblPaging.TabIndex = 9
        Me.lblPaging.Text = "Seite: {0} von {1}"
        Me.lblPaging.Visible = False
        '
        'frmOrdnerAuswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(721, 106)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblPaging)
        Me.Controls.Add(Me.btnLoadPrevious)
        Me.Controls.Add(Me.btnLoadNext)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.flp)
        Me.Controls.Add(Me.lblEinleitung)
        Me.Controls.Add(Me.btnOk)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmOrdnerAuswahl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ordner auswählen..."
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblEinleitung As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents flp As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents btnLoadNext As System.Windows.Forms.Button
    Friend WithEvents btnLoadPrevious As System.Windows.Forms.Button
    Friend WithEvents lblPaging As System.Windows.Forms.Label

End Class
