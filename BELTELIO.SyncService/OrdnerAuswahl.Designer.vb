<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrdnerAuswahl
    Inherits System.Windows.Forms.UserControl

    'Das Steuerelement überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.lblLabelName = New System.Windows.Forms.Label()
        Me.lblExportName = New System.Windows.Forms.Label()
        Me.lblVerzeichnis = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.btnChangeFolder = New System.Windows.Forms.Button()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.chkUnterordner = New System.Windows.Forms.CheckBox()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblLabelName
        '
        Me.lblLabelName.AutoSize = True
        Me.lblLabelName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelName.Location = New System.Drawing.Point(3, 5)
        Me.lblLabelName.Name = "lblLabelName"
        Me.lblLabelName.Size = New System.Drawing.Size(120, 17)
        Me.lblLabelName.TabIndex = 0
        Me.lblLabelName.Text = "Name des Export:"
        '
        'lblExportName
        '
        Me.lblExportName.AutoSize = True
        Me.lblExportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportName.Location = New System.Drawing.Point(138, 5)
        Me.lblExportName.Name = "lblExportName"
        Me.lblExportName.Size = New System.Drawing.Size(0, 17)
        Me.lblExportName.TabIndex = 1
        '
        'lblVerzeichnis
        '
        Me.lblVerzeichnis.AutoSize = True
        Me.lblVerzeichnis.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerzeichnis.Location = New System.Drawing.Point(3, 51)
        Me.lblVerzeichnis.Name = "lblVerzeichnis"
        Me.lblVerzeichnis.Size = New System.Drawing.Size(85, 17)
        Me.lblVerzeichnis.TabIndex = 2
        Me.lblVerzeichnis.Text = "Verzeichnis:"
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(141, 51)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(455, 20)
        Me.txtFolder.TabIndex = 3
        '
        'btnChangeFolder
        '
        Me.btnChangeFolder.Location = New System.Drawing.Point(602, 51)
        Me.btnChangeFolder.Name = "btnChangeFolder"
        Me.btnChangeFolder.Size = New System.Drawing.Size(36, 20)
        Me.btnChangeFolder.TabIndex = 4
        Me.btnChangeFolder.Text = "..."
        Me.btnChangeFolder.UseVisualStyleBackColor = True
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.Location = New System.Drawing.Point(141, 29)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(197, 17)
        Me.chkActive.TabIndex = 5
        Me.chkActive.Text = "Sync auf diesem Rechner aktivieren"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'chkUnterordner
        '
        Me.chkUnterordner.AutoSize = True
        Me.chkUnterordner.Location = New System.Drawing.Point(141, 74)
        Me.chkUnterordner.Name = "chkUnterordner"
        Me.chkUnterordner.Size = New System.Drawing.Size(142, 17)
        Me.chkUnterordner.TabIndex = 6
        Me.chkUnterordner.Text = "Unterordner einbeziehen"
        Me.chkUnterordner.UseVisualStyleBackColor = True
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.AutoSize = True
        Me.chkAutoUpdate.Checked = True
        Me.chkAutoUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoUpdate.Location = New System.Drawing.Point(292, 74)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(221, 17)
        Me.chkAutoUpdate.TabIndex = 7
        Me.chkAutoUpdate.Text = "automatischer Sync bei Dateiänderungen"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(0, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(640, 23)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "_________________________________________________________________________________________________________"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'OrdnerAuswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.chkAutoUpdate)
        Me.Controls.Add(Me.chkUnterordner)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.btnChangeFolder)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.lblVerzeichnis)
        Me.Controls.Add(Me.lblExportName)
        Me.Controls.Add(Me.lblLabelName)
        Me.Controls.Add(Me.Label2)
        Me.Name = "OrdnerAuswahl"
        Me.Size = New System.Drawing.Size(640, 99)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLabelName As System.Windows.Forms.Label
    Friend WithEvents lblExportName As System.Windows.Forms.Label
    Friend WithEvents lblVerzeichnis As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnChangeFolder As System.Windows.Forms.Button
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnterordner As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
