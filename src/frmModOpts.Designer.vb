<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModOpts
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
    Friend WithEvents cmbModOptions As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmModOpts))
		Me.Label1 = New System.Windows.Forms.Label
		Me.cmbModOptions = New System.Windows.Forms.ComboBox
		Me.Button1 = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(0, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(408, 64)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "The mod you have chosen to activate has some options avalible during activation. " & _
		"These ussaly are varations to the mod like diffrent tech levels and the like. Ple" & _
		"ase select an option from the dropdown and click on continue to procede with acti" & _
		"vation."
		'
		'cmbModOptions
		'
		Me.cmbModOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbModOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbModOptions.Location = New System.Drawing.Point(0, 72)
		Me.cmbModOptions.Name = "cmbModOptions"
		Me.cmbModOptions.Size = New System.Drawing.Size(408, 23)
		Me.cmbModOptions.TabIndex = 1
		'
		'Button1
		'
		Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Button1.Location = New System.Drawing.Point(96, 104)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(200, 24)
		Me.Button1.TabIndex = 2
		Me.Button1.Text = "&Continue"
		'
		'frmModOpts
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(410, 136)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.cmbModOptions)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmModOpts"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Sw: Empire At War Mod Manager - Mod Options"
		Me.TopMost = True
		Me.ResumeLayout(False)

	End Sub

End Class
