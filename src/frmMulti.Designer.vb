<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMulti
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMulti))
        Me.lblCreateAs = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.lblDestination = New System.Windows.Forms.Label()
        Me.cboDestination = New System.Windows.Forms.ComboBox()
        Me.txtDestination = New System.Windows.Forms.TextBox()
        Me.btnDestination = New System.Windows.Forms.Button()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.txtLabel = New System.Windows.Forms.TextBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.btnSource = New System.Windows.Forms.Button()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblCreateAs
        '
        Me.lblCreateAs.AutoSize = True
        Me.lblCreateAs.Location = New System.Drawing.Point(13, 13)
        Me.lblCreateAs.Name = "lblCreateAs"
        Me.lblCreateAs.Size = New System.Drawing.Size(61, 13)
        Me.lblCreateAs.TabIndex = 0
        Me.lblCreateAs.Text = "Create as..."
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.FormattingEnabled = True
        Me.cboType.Items.AddRange(New Object() {"Removable Drive", "ISO Image File"})
        Me.cboType.Location = New System.Drawing.Point(13, 29)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(263, 21)
        Me.cboType.TabIndex = 1
        '
        'lblDestination
        '
        Me.lblDestination.AutoSize = True
        Me.lblDestination.Location = New System.Drawing.Point(13, 60)
        Me.lblDestination.Name = "lblDestination"
        Me.lblDestination.Size = New System.Drawing.Size(60, 13)
        Me.lblDestination.TabIndex = 2
        Me.lblDestination.Text = "Destination"
        '
        'cboDestination
        '
        Me.cboDestination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDestination.FormattingEnabled = True
        Me.cboDestination.Location = New System.Drawing.Point(13, 75)
        Me.cboDestination.Name = "cboDestination"
        Me.cboDestination.Size = New System.Drawing.Size(263, 21)
        Me.cboDestination.TabIndex = 3
        '
        'txtDestination
        '
        Me.txtDestination.Location = New System.Drawing.Point(13, 76)
        Me.txtDestination.Name = "txtDestination"
        Me.txtDestination.Size = New System.Drawing.Size(186, 20)
        Me.txtDestination.TabIndex = 4
        Me.txtDestination.Visible = False
        '
        'btnDestination
        '
        Me.btnDestination.Location = New System.Drawing.Point(205, 74)
        Me.btnDestination.Name = "btnDestination"
        Me.btnDestination.Size = New System.Drawing.Size(71, 23)
        Me.btnDestination.TabIndex = 5
        Me.btnDestination.Text = "Browse"
        Me.btnDestination.UseVisualStyleBackColor = True
        Me.btnDestination.Visible = False
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.Location = New System.Drawing.Point(13, 153)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Size = New System.Drawing.Size(33, 13)
        Me.lblLabel.TabIndex = 9
        Me.lblLabel.Text = "Label"
        '
        'txtLabel
        '
        Me.txtLabel.Location = New System.Drawing.Point(12, 169)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(264, 20)
        Me.txtLabel.TabIndex = 10
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(12, 195)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 13
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(93, 195)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(92, 23)
        Me.btnStart.TabIndex = 14
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.Location = New System.Drawing.Point(192, 195)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 23)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Location = New System.Drawing.Point(13, 104)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(41, 13)
        Me.lblSource.TabIndex = 6
        Me.lblSource.Text = "Source"
        '
        'txtSource
        '
        Me.txtSource.Location = New System.Drawing.Point(13, 120)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(186, 20)
        Me.txtSource.TabIndex = 7
        '
        'btnSource
        '
        Me.btnSource.Location = New System.Drawing.Point(207, 120)
        Me.btnSource.Name = "btnSource"
        Me.btnSource.Size = New System.Drawing.Size(69, 23)
        Me.btnSource.TabIndex = 8
        Me.btnSource.Text = "Browse"
        Me.btnSource.UseVisualStyleBackColor = True
        '
        'txtResults
        '
        Me.txtResults.BackColor = System.Drawing.SystemColors.Control
        Me.txtResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtResults.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResults.Enabled = False
        Me.txtResults.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResults.Location = New System.Drawing.Point(16, 254)
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ReadOnly = True
        Me.txtResults.Size = New System.Drawing.Size(260, 13)
        Me.txtResults.TabIndex = 16
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(13, 235)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(37, 13)
        Me.lblStatus.TabIndex = 17
        Me.lblStatus.Text = "Status"
        '
        'frmMulti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(288, 280)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtResults)
        Me.Controls.Add(Me.btnSource)
        Me.Controls.Add(Me.txtSource)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.btnDestination)
        Me.Controls.Add(Me.txtDestination)
        Me.Controls.Add(Me.cboDestination)
        Me.Controls.Add(Me.lblDestination)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.lblCreateAs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMulti"
        Me.Text = "Multi-Firmware Media"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCreateAs As System.Windows.Forms.Label
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents lblDestination As System.Windows.Forms.Label
    Friend WithEvents cboDestination As System.Windows.Forms.ComboBox
    Friend WithEvents txtDestination As System.Windows.Forms.TextBox
    Friend WithEvents btnDestination As System.Windows.Forms.Button
    Friend WithEvents lblLabel As System.Windows.Forms.Label
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents btnSource As System.Windows.Forms.Button
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label

End Class
