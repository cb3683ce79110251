<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSS3Utilities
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSS3Utilities))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNORVERIO_USER = New System.Windows.Forms.TextBox()
        Me.btnDeletePrefsODOTcadd = New System.Windows.Forms.Button()
        Me.btnODOTUSER = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtODOTcadd = New System.Windows.Forms.TextBox()
        Me.btnGetODOTcadd = New System.Windows.Forms.Button()
        Me.btnKill = New System.Windows.Forms.Button()
        Me.btnDeleteLocalTemp = New System.Windows.Forms.Button()
        Me.btnDeleteRSCFiles = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnResetPrefsV8istd = New System.Windows.Forms.Button()
        Me.btnHOMEv8i = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHOMEV8i = New System.Windows.Forms.TextBox()
        Me.txtODOTstd = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnODOTstd = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblSoftware1 = New System.Windows.Forms.Label()
        Me.lblInstalled = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtNORVERIO_USER)
        Me.GroupBox1.Controls.Add(Me.btnDeletePrefsODOTcadd)
        Me.GroupBox1.Controls.Add(Me.btnODOTUSER)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 82)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ODOTcadd User Preferences"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Preferences Folder:"
        '
        'txtNORVERIO_USER
        '
        Me.txtNORVERIO_USER.Enabled = False
        Me.txtNORVERIO_USER.Location = New System.Drawing.Point(129, 19)
        Me.txtNORVERIO_USER.Name = "txtNORVERIO_USER"
        Me.txtNORVERIO_USER.Size = New System.Drawing.Size(281, 20)
        Me.txtNORVERIO_USER.TabIndex = 7
        '
        'btnDeletePrefsODOTcadd
        '
        Me.btnDeletePrefsODOTcadd.Location = New System.Drawing.Point(335, 47)
        Me.btnDeletePrefsODOTcadd.Name = "btnDeletePrefsODOTcadd"
        Me.btnDeletePrefsODOTcadd.Size = New System.Drawing.Size(106, 23)
        Me.btnDeletePrefsODOTcadd.TabIndex = 23
        Me.btnDeletePrefsODOTcadd.Text = "Reset Preferences"
        Me.btnDeletePrefsODOTcadd.UseVisualStyleBackColor = True
        '
        'btnODOTUSER
        '
        Me.btnODOTUSER.Image = Global.WindowsApplication1.My.Resources.Resources.btn_search_over_BIDI
        Me.btnODOTUSER.Location = New System.Drawing.Point(416, 16)
        Me.btnODOTUSER.Name = "btnODOTUSER"
        Me.btnODOTUSER.Size = New System.Drawing.Size(25, 25)
        Me.btnODOTUSER.TabIndex = 12
        Me.btnODOTUSER.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(26, 354)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ODOTcadd Location:"
        Me.Label1.Visible = False
        '
        'txtODOTcadd
        '
        Me.txtODOTcadd.Enabled = False
        Me.txtODOTcadd.Location = New System.Drawing.Point(141, 351)
        Me.txtODOTcadd.Name = "txtODOTcadd"
        Me.txtODOTcadd.Size = New System.Drawing.Size(281, 20)
        Me.txtODOTcadd.TabIndex = 2
        Me.txtODOTcadd.Visible = False
        '
        'btnGetODOTcadd
        '
        Me.btnGetODOTcadd.Enabled = False
        Me.btnGetODOTcadd.Image = Global.WindowsApplication1.My.Resources.Resources.btn_search_over_BIDI
        Me.btnGetODOTcadd.Location = New System.Drawing.Point(428, 347)
        Me.btnGetODOTcadd.Name = "btnGetODOTcadd"
        Me.btnGetODOTcadd.Size = New System.Drawing.Size(25, 25)
        Me.btnGetODOTcadd.TabIndex = 11
        Me.btnGetODOTcadd.UseVisualStyleBackColor = True
        Me.btnGetODOTcadd.Visible = False
        '
        'btnKill
        '
        Me.btnKill.Location = New System.Drawing.Point(124, 205)
        Me.btnKill.Name = "btnKill"
        Me.btnKill.Size = New System.Drawing.Size(106, 23)
        Me.btnKill.TabIndex = 24
        Me.btnKill.Text = "Kill MicroStation"
        Me.btnKill.UseVisualStyleBackColor = True
        '
        'btnDeleteLocalTemp
        '
        Me.btnDeleteLocalTemp.Location = New System.Drawing.Point(236, 205)
        Me.btnDeleteLocalTemp.Name = "btnDeleteLocalTemp"
        Me.btnDeleteLocalTemp.Size = New System.Drawing.Size(106, 23)
        Me.btnDeleteLocalTemp.TabIndex = 21
        Me.btnDeleteLocalTemp.Text = "Clean C:\Temp"
        Me.btnDeleteLocalTemp.UseVisualStyleBackColor = True
        '
        'btnDeleteRSCFiles
        '
        Me.btnDeleteRSCFiles.Location = New System.Drawing.Point(348, 205)
        Me.btnDeleteRSCFiles.Name = "btnDeleteRSCFiles"
        Me.btnDeleteRSCFiles.Size = New System.Drawing.Size(106, 23)
        Me.btnDeleteRSCFiles.TabIndex = 22
        Me.btnDeleteRSCFiles.Text = "Delete RSC Files"
        Me.btnDeleteRSCFiles.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnResetPrefsV8istd)
        Me.GroupBox2.Controls.Add(Me.btnHOMEv8i)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtHOMEV8i)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 115)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(448, 84)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "V8istd User Preferences"
        '
        'btnResetPrefsV8istd
        '
        Me.btnResetPrefsV8istd.Location = New System.Drawing.Point(336, 50)
        Me.btnResetPrefsV8istd.Name = "btnResetPrefsV8istd"
        Me.btnResetPrefsV8istd.Size = New System.Drawing.Size(106, 23)
        Me.btnResetPrefsV8istd.TabIndex = 24
        Me.btnResetPrefsV8istd.Text = "Reset Preferences"
        Me.btnResetPrefsV8istd.UseVisualStyleBackColor = True
        '
        'btnHOMEv8i
        '
        Me.btnHOMEv8i.Image = Global.WindowsApplication1.My.Resources.Resources.btn_search_over_BIDI
        Me.btnHOMEv8i.Location = New System.Drawing.Point(417, 19)
        Me.btnHOMEv8i.Name = "btnHOMEv8i"
        Me.btnHOMEv8i.Size = New System.Drawing.Size(25, 25)
        Me.btnHOMEv8i.TabIndex = 16
        Me.btnHOMEv8i.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Preferences Folder:"
        '
        'txtHOMEV8i
        '
        Me.txtHOMEV8i.Enabled = False
        Me.txtHOMEV8i.Location = New System.Drawing.Point(130, 22)
        Me.txtHOMEV8i.Name = "txtHOMEV8i"
        Me.txtHOMEV8i.Size = New System.Drawing.Size(281, 20)
        Me.txtHOMEV8i.TabIndex = 8
        '
        'txtODOTstd
        '
        Me.txtODOTstd.Enabled = False
        Me.txtODOTstd.Location = New System.Drawing.Point(141, 377)
        Me.txtODOTstd.Name = "txtODOTstd"
        Me.txtODOTstd.Size = New System.Drawing.Size(281, 20)
        Me.txtODOTstd.TabIndex = 3
        Me.txtODOTstd.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(26, 380)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ODOTstd Location:"
        Me.Label2.Visible = False
        '
        'btnODOTstd
        '
        Me.btnODOTstd.Enabled = False
        Me.btnODOTstd.Image = Global.WindowsApplication1.My.Resources.Resources.btn_search_over_BIDI
        Me.btnODOTstd.Location = New System.Drawing.Point(428, 374)
        Me.btnODOTstd.Name = "btnODOTstd"
        Me.btnODOTstd.Size = New System.Drawing.Size(25, 25)
        Me.btnODOTstd.TabIndex = 15
        Me.btnODOTstd.UseVisualStyleBackColor = True
        Me.btnODOTstd.Visible = False
        '
        'lblSoftware1
        '
        Me.lblSoftware1.AutoSize = True
        Me.lblSoftware1.Location = New System.Drawing.Point(109, 256)
        Me.lblSoftware1.Name = "lblSoftware1"
        Me.lblSoftware1.Size = New System.Drawing.Size(65, 13)
        Me.lblSoftware1.TabIndex = 26
        Me.lblSoftware1.Text = "lblSoftware1"
        Me.lblSoftware1.Visible = False
        '
        'lblInstalled
        '
        Me.lblInstalled.AutoSize = True
        Me.lblInstalled.Location = New System.Drawing.Point(9, 256)
        Me.lblInstalled.Name = "lblInstalled"
        Me.lblInstalled.Size = New System.Drawing.Size(94, 13)
        Me.lblInstalled.TabIndex = 25
        Me.lblInstalled.Text = "Installed Software:"
        Me.lblInstalled.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(469, 24)
        Me.MenuStrip1.TabIndex = 27
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InformationToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'InformationToolStripMenuItem
        '
        Me.InformationToolStripMenuItem.Name = "InformationToolStripMenuItem"
        Me.InformationToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.InformationToolStripMenuItem.Text = "Documentation"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'frmSS3Utilities
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(469, 239)
        Me.Controls.Add(Me.lblSoftware1)
        Me.Controls.Add(Me.txtODOTstd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblInstalled)
        Me.Controls.Add(Me.btnKill)
        Me.Controls.Add(Me.txtODOTcadd)
        Me.Controls.Add(Me.btnGetODOTcadd)
        Me.Controls.Add(Me.btnDeleteRSCFiles)
        Me.Controls.Add(Me.btnODOTstd)
        Me.Controls.Add(Me.btnDeleteLocalTemp)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmSS3Utilities"
        Me.Text = "ODOTcadd - MicroStation Utilities"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtODOTcadd As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNORVERIO_USER As System.Windows.Forms.TextBox
    Friend WithEvents btnODOTUSER As System.Windows.Forms.Button
    Friend WithEvents btnGetODOTcadd As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtODOTstd As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnHOMEv8i As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnODOTstd As System.Windows.Forms.Button
    Friend WithEvents txtHOMEV8i As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnDeleteLocalTemp As System.Windows.Forms.Button
    Friend WithEvents btnDeleteRSCFiles As System.Windows.Forms.Button
    Friend WithEvents btnDeletePrefsODOTcadd As System.Windows.Forms.Button
    Friend WithEvents btnKill As System.Windows.Forms.Button
    Friend WithEvents lblSoftware1 As System.Windows.Forms.Label
    Friend WithEvents lblInstalled As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnResetPrefsV8istd As System.Windows.Forms.Button

End Class
