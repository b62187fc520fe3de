<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCFG
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDemoPath As System.Windows.Forms.TextBox
    Friend WithEvents bttnDPEdit As System.Windows.Forms.Button
    Friend WithEvents file_DemoPath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFullPath As System.Windows.Forms.TextBox
    Friend WithEvents file_FullPath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents bttnFPEdit As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCFG))
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.bttnDPEdit = New System.Windows.Forms.Button
        Me.txtDemoPath = New System.Windows.Forms.TextBox
        Me.file_DemoPath = New System.Windows.Forms.OpenFileDialog
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.bttnFPEdit = New System.Windows.Forms.Button
        Me.txtFullPath = New System.Windows.Forms.TextBox
        Me.file_FullPath = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(440, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Bellow are some imporant configuration options you can change/tweak for the Empir" & _
            "e At War Mod Manager. Please overlook the manuel for details about each option. " & _
            "Click ok to apply or cancel to abort."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.bttnDPEdit)
        Me.GroupBox1.Controls.Add(Me.txtDemoPath)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(440, 40)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Empire At War Game Demo Path/EXE:"
        '
        'bttnDPEdit
        '
        Me.bttnDPEdit.Image = CType(resources.GetObject("bttnDPEdit.Image"), System.Drawing.Image)
        Me.bttnDPEdit.Location = New System.Drawing.Point(392, 16)
        Me.bttnDPEdit.Name = "bttnDPEdit"
        Me.bttnDPEdit.Size = New System.Drawing.Size(40, 16)
        Me.bttnDPEdit.TabIndex = 1
        '
        'txtDemoPath
        '
        Me.txtDemoPath.Location = New System.Drawing.Point(8, 16)
        Me.txtDemoPath.Name = "txtDemoPath"
        Me.txtDemoPath.ReadOnly = True
        Me.txtDemoPath.Size = New System.Drawing.Size(376, 20)
        Me.txtDemoPath.TabIndex = 0
        Me.txtDemoPath.Text = ""
        '
        'file_DemoPath
        '
        Me.file_DemoPath.DefaultExt = "exe"
        Me.file_DemoPath.Filter = "Executable files|*.exe"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(168, 176)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 32)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "&OK"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(304, 176)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(136, 32)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "&Cancel"
        '
        'CheckBox1
        '
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(8, 24)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(224, 16)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Save Log Window to Text File?"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 128)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(440, 48)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Other Mod Manager Options:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.bttnFPEdit)
        Me.GroupBox3.Controls.Add(Me.txtFullPath)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 48)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 40)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Empire At War Game Path/EXE:"
        '
        'bttnFPEdit
        '
        Me.bttnFPEdit.Image = CType(resources.GetObject("bttnFPEdit.Image"), System.Drawing.Image)
        Me.bttnFPEdit.Location = New System.Drawing.Point(392, 16)
        Me.bttnFPEdit.Name = "bttnFPEdit"
        Me.bttnFPEdit.Size = New System.Drawing.Size(40, 16)
        Me.bttnFPEdit.TabIndex = 1
        '
        'txtFullPath
        '
        Me.txtFullPath.Location = New System.Drawing.Point(8, 16)
        Me.txtFullPath.Name = "txtFullPath"
        Me.txtFullPath.ReadOnly = True
        Me.txtFullPath.Size = New System.Drawing.Size(376, 20)
        Me.txtFullPath.TabIndex = 0
        Me.txtFullPath.Text = ""
        '
        'file_FullPath
        '
        Me.file_FullPath.DefaultExt = "exe"
        Me.file_FullPath.Filter = "Executable files|*.exe"
        '
        'frmCFG
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(442, 216)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCFG"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SW: Empire At War Mod Manager - Configuration Options"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
