<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.components = New System.ComponentModel.Container()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.rtbSQL = New System.Windows.Forms.RichTextBox()
        Me.rtbOutput = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.btnRunSelected = New System.Windows.Forms.Button()
        Me.btnCustom = New System.Windows.Forms.Button()
        Me.btnClearOutput = New System.Windows.Forms.Button()
        Me.btnClearSQL = New System.Windows.Forms.Button()
        Me.cboConnections = New System.Windows.Forms.ComboBox()
        Me.btnRefreshConnections = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSaveOutput = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtOutputFile = New System.Windows.Forms.TextBox()
        Me.btnSaveSQL = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSQLFile = New System.Windows.Forms.TextBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboTemplates = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnRefreshTemplates = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnApplyTemplate = New System.Windows.Forms.Button()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.btnUnSelectAll = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(5, 210)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.rtbSQL)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.rtbOutput)
        Me.SplitContainer1.Size = New System.Drawing.Size(657, 390)
        Me.SplitContainer1.SplitterDistance = 196
        Me.SplitContainer1.TabIndex = 0
        '
        'rtbSQL
        '
        Me.rtbSQL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rtbSQL.DetectUrls = False
        Me.rtbSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbSQL.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbSQL.ForeColor = System.Drawing.Color.Navy
        Me.rtbSQL.Location = New System.Drawing.Point(0, 0)
        Me.rtbSQL.Name = "rtbSQL"
        Me.rtbSQL.Size = New System.Drawing.Size(657, 196)
        Me.rtbSQL.TabIndex = 0
        Me.rtbSQL.Text = "Enter SQL here..." & Global.Microsoft.VisualBasic.ChrW(10) & "(separate statements with ';')" & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(10) & "eg. " & Global.Microsoft.VisualBasic.ChrW(10) & "drop view v_frog;" & Global.Microsoft.VisualBasic.ChrW(10) & "create view v_frog as select * from frog;" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'rtbOutput
        '
        Me.rtbOutput.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rtbOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbOutput.ForeColor = System.Drawing.Color.Navy
        Me.rtbOutput.Location = New System.Drawing.Point(0, 0)
        Me.rtbOutput.Name = "rtbOutput"
        Me.rtbOutput.ReadOnly = True
        Me.rtbOutput.Size = New System.Drawing.Size(657, 190)
        Me.rtbOutput.TabIndex = 0
        Me.rtbOutput.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select Database Connection"
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(6, 45)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(86, 23)
        Me.btnRun.TabIndex = 3
        Me.btnRun.Text = "Run All"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'btnRunSelected
        '
        Me.btnRunSelected.Location = New System.Drawing.Point(6, 17)
        Me.btnRunSelected.Name = "btnRunSelected"
        Me.btnRunSelected.Size = New System.Drawing.Size(86, 23)
        Me.btnRunSelected.TabIndex = 7
        Me.btnRunSelected.Text = "Run Selected"
        Me.btnRunSelected.UseVisualStyleBackColor = True
        '
        'btnCustom
        '
        Me.btnCustom.Location = New System.Drawing.Point(257, 4)
        Me.btnCustom.Name = "btnCustom"
        Me.btnCustom.Size = New System.Drawing.Size(62, 23)
        Me.btnCustom.TabIndex = 8
        Me.btnCustom.Text = "Custom"
        Me.btnCustom.UseVisualStyleBackColor = True
        Me.btnCustom.Visible = False
        '
        'btnClearOutput
        '
        Me.btnClearOutput.Location = New System.Drawing.Point(185, 45)
        Me.btnClearOutput.Name = "btnClearOutput"
        Me.btnClearOutput.Size = New System.Drawing.Size(82, 23)
        Me.btnClearOutput.TabIndex = 9
        Me.btnClearOutput.Text = "Clear Output"
        Me.btnClearOutput.UseVisualStyleBackColor = True
        '
        'btnClearSQL
        '
        Me.btnClearSQL.Location = New System.Drawing.Point(185, 19)
        Me.btnClearSQL.Name = "btnClearSQL"
        Me.btnClearSQL.Size = New System.Drawing.Size(82, 23)
        Me.btnClearSQL.TabIndex = 10
        Me.btnClearSQL.Text = "Clear SQL"
        Me.btnClearSQL.UseVisualStyleBackColor = True
        '
        'cboConnections
        '
        Me.cboConnections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnections.FormattingEnabled = True
        Me.cboConnections.Location = New System.Drawing.Point(22, 32)
        Me.cboConnections.Name = "cboConnections"
        Me.cboConnections.Size = New System.Drawing.Size(623, 21)
        Me.cboConnections.TabIndex = 14
        '
        'btnRefreshConnections
        '
        Me.btnRefreshConnections.Location = New System.Drawing.Point(515, 4)
        Me.btnRefreshConnections.Name = "btnRefreshConnections"
        Me.btnRefreshConnections.Size = New System.Drawing.Size(62, 23)
        Me.btnRefreshConnections.TabIndex = 15
        Me.btnRefreshConnections.Text = "Refresh"
        Me.btnRefreshConnections.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnUnSelectAll)
        Me.GroupBox1.Controls.Add(Me.btnSelectAll)
        Me.GroupBox1.Controls.Add(Me.btnRunSelected)
        Me.GroupBox1.Controls.Add(Me.btnRun)
        Me.GroupBox1.Controls.Add(Me.btnClearSQL)
        Me.GroupBox1.Controls.Add(Me.btnClearOutput)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(273, 75)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSaveOutput)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtOutputFile)
        Me.GroupBox2.Controls.Add(Me.btnSaveSQL)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtSQLFile)
        Me.GroupBox2.Location = New System.Drawing.Point(301, 56)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(344, 75)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        '
        'btnSaveOutput
        '
        Me.btnSaveOutput.Location = New System.Drawing.Point(273, 44)
        Me.btnSaveOutput.Name = "btnSaveOutput"
        Me.btnSaveOutput.Size = New System.Drawing.Size(62, 23)
        Me.btnSaveOutput.TabIndex = 19
        Me.btnSaveOutput.Text = "Save"
        Me.btnSaveOutput.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Output File"
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(71, 46)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(196, 20)
        Me.txtOutputFile.TabIndex = 17
        Me.txtOutputFile.Text = "C:\frog_output.txt"
        '
        'btnSaveSQL
        '
        Me.btnSaveSQL.Location = New System.Drawing.Point(273, 18)
        Me.btnSaveSQL.Name = "btnSaveSQL"
        Me.btnSaveSQL.Size = New System.Drawing.Size(62, 23)
        Me.btnSaveSQL.TabIndex = 16
        Me.btnSaveSQL.Text = "Save"
        Me.btnSaveSQL.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "SQL File"
        '
        'txtSQLFile
        '
        Me.txtSQLFile.Location = New System.Drawing.Point(71, 20)
        Me.txtSQLFile.Name = "txtSQLFile"
        Me.txtSQLFile.Size = New System.Drawing.Size(196, 20)
        Me.txtSQLFile.TabIndex = 14
        Me.txtSQLFile.Text = "C:\frog_SQL.txt"
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(583, 4)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(62, 23)
        Me.btnTest.TabIndex = 18
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'cboTemplates
        '
        Me.cboTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplates.FormattingEnabled = True
        Me.cboTemplates.Location = New System.Drawing.Point(6, 37)
        Me.cboTemplates.Name = "cboTemplates"
        Me.cboTemplates.Size = New System.Drawing.Size(602, 21)
        Me.cboTemplates.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Set SQL Template"
        '
        'btnRefreshTemplates
        '
        Me.btnRefreshTemplates.Location = New System.Drawing.Point(478, 11)
        Me.btnRefreshTemplates.Name = "btnRefreshTemplates"
        Me.btnRefreshTemplates.Size = New System.Drawing.Size(62, 23)
        Me.btnRefreshTemplates.TabIndex = 21
        Me.btnRefreshTemplates.Text = "Refresh"
        Me.btnRefreshTemplates.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnApplyTemplate)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.btnRefreshTemplates)
        Me.GroupBox3.Controls.Add(Me.cboTemplates)
        Me.GroupBox3.Location = New System.Drawing.Point(22, 135)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(623, 67)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        '
        'btnApplyTemplate
        '
        Me.btnApplyTemplate.Location = New System.Drawing.Point(546, 11)
        Me.btnApplyTemplate.Name = "btnApplyTemplate"
        Me.btnApplyTemplate.Size = New System.Drawing.Size(62, 23)
        Me.btnApplyTemplate.TabIndex = 22
        Me.btnApplyTemplate.Text = "Use"
        Me.btnApplyTemplate.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(97, 18)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(82, 23)
        Me.btnSelectAll.TabIndex = 11
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnUnSelectAll
        '
        Me.btnUnSelectAll.Location = New System.Drawing.Point(97, 45)
        Me.btnUnSelectAll.Name = "btnUnSelectAll"
        Me.btnUnSelectAll.Size = New System.Drawing.Size(82, 23)
        Me.btnUnSelectAll.TabIndex = 12
        Me.btnUnSelectAll.Text = "Unselect All"
        Me.btnUnSelectAll.UseVisualStyleBackColor = True
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 605)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnRefreshConnections)
        Me.Controls.Add(Me.cboConnections)
        Me.Controls.Add(Me.btnCustom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MinimumSize = New System.Drawing.Size(675, 639)
        Me.Name = "Main"
        Me.Padding = New System.Windows.Forms.Padding(5, 210, 5, 5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frog"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents rtbSQL As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbOutput As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents btnRunSelected As System.Windows.Forms.Button
    Friend WithEvents btnCustom As System.Windows.Forms.Button
    Friend WithEvents btnClearOutput As System.Windows.Forms.Button
    Friend WithEvents btnClearSQL As System.Windows.Forms.Button
    Friend WithEvents cboConnections As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefreshConnections As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSaveOutput As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveSQL As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSQLFile As System.Windows.Forms.TextBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cboTemplates As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnRefreshTemplates As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnApplyTemplate As System.Windows.Forms.Button
    Friend WithEvents btnUnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button

End Class
