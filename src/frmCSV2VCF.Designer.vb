<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCSV2VCF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCSV2VCF))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSourceCSV = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDestinationFolder = New System.Windows.Forms.TextBox()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.prgConvert = New System.Windows.Forms.ProgressBar()
        Me.cmdConvert = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.rdbMAPI = New System.Windows.Forms.RadioButton()
        Me.rdbCSV = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(182, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select the CSV file to convert:"
        '
        'txtSourceCSV
        '
        Me.txtSourceCSV.Enabled = False
        Me.txtSourceCSV.Location = New System.Drawing.Point(200, 45)
        Me.txtSourceCSV.Name = "txtSourceCSV"
        Me.txtSourceCSV.ReadOnly = True
        Me.txtSourceCSV.Size = New System.Drawing.Size(152, 20)
        Me.txtSourceCSV.TabIndex = 0
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Enabled = False
        Me.cmdBrowse.Location = New System.Drawing.Point(358, 43)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowse.TabIndex = 0
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(174, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Please select the destination folder:"
        '
        'txtDestinationFolder
        '
        Me.txtDestinationFolder.Location = New System.Drawing.Point(200, 89)
        Me.txtDestinationFolder.Name = "txtDestinationFolder"
        Me.txtDestinationFolder.ReadOnly = True
        Me.txtDestinationFolder.Size = New System.Drawing.Size(152, 20)
        Me.txtDestinationFolder.TabIndex = 2
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(358, 87)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(75, 23)
        Me.cmdSelect.TabIndex = 3
        Me.cmdSelect.Text = "Select"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'prgConvert
        '
        Me.prgConvert.Location = New System.Drawing.Point(15, 138)
        Me.prgConvert.Name = "prgConvert"
        Me.prgConvert.Size = New System.Drawing.Size(418, 23)
        Me.prgConvert.Step = 1
        Me.prgConvert.TabIndex = 4
        '
        'cmdConvert
        '
        Me.cmdConvert.Location = New System.Drawing.Point(126, 186)
        Me.cmdConvert.Name = "cmdConvert"
        Me.cmdConvert.Size = New System.Drawing.Size(75, 23)
        Me.cmdConvert.TabIndex = 5
        Me.cmdConvert.Text = "Convert"
        Me.cmdConvert.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(248, 186)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(374, 191)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(35, 13)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "About"
        '
        'rdbMAPI
        '
        Me.rdbMAPI.AutoSize = True
        Me.rdbMAPI.Checked = True
        Me.rdbMAPI.Location = New System.Drawing.Point(12, 12)
        Me.rdbMAPI.Name = "rdbMAPI"
        Me.rdbMAPI.Size = New System.Drawing.Size(123, 17)
        Me.rdbMAPI.TabIndex = 8
        Me.rdbMAPI.TabStop = True
        Me.rdbMAPI.Text = "Directly from Outlook"
        Me.rdbMAPI.UseVisualStyleBackColor = True
        '
        'rdbCSV
        '
        Me.rdbCSV.AutoSize = True
        Me.rdbCSV.Location = New System.Drawing.Point(150, 12)
        Me.rdbCSV.Name = "rdbCSV"
        Me.rdbCSV.Size = New System.Drawing.Size(132, 17)
        Me.rdbCSV.TabIndex = 9
        Me.rdbCSV.Text = "From exported CSV file"
        Me.rdbCSV.UseVisualStyleBackColor = True
        '
        'frmCSV2VCF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 222)
        Me.Controls.Add(Me.rdbCSV)
        Me.Controls.Add(Me.rdbMAPI)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdConvert)
        Me.Controls.Add(Me.prgConvert)
        Me.Controls.Add(Me.cmdSelect)
        Me.Controls.Add(Me.txtDestinationFolder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtSourceCSV)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCSV2VCF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CSV to VCF (vCard) Converter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSourceCSV As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDestinationFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents prgConvert As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdConvert As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents rdbMAPI As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCSV As System.Windows.Forms.RadioButton

End Class
