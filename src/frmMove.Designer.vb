<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMove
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
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cmbCatas As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSubCatas As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnMove As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMove))
		Me.Label1 = New System.Windows.Forms.Label
		Me.txtName = New System.Windows.Forms.TextBox
		Me.cmbCatas = New System.Windows.Forms.ComboBox
		Me.cmbSubCatas = New System.Windows.Forms.ComboBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.btnMove = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.Label5 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(0, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(224, 24)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Sub-Catagory/Mod To Move:"
		'
		'txtName
		'
		Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtName.Location = New System.Drawing.Point(224, 8)
		Me.txtName.Name = "txtName"
		Me.txtName.ReadOnly = True
		Me.txtName.Size = New System.Drawing.Size(224, 21)
		Me.txtName.TabIndex = 1
		Me.txtName.Text = ""
		'
		'cmbCatas
		'
		Me.cmbCatas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbCatas.Location = New System.Drawing.Point(8, 56)
		Me.cmbCatas.Name = "cmbCatas"
		Me.cmbCatas.Size = New System.Drawing.Size(208, 21)
		Me.cmbCatas.TabIndex = 2
		'
		'cmbSubCatas
		'
		Me.cmbSubCatas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbSubCatas.Location = New System.Drawing.Point(224, 56)
		Me.cmbSubCatas.Name = "cmbSubCatas"
		Me.cmbSubCatas.Size = New System.Drawing.Size(216, 21)
		Me.cmbSubCatas.TabIndex = 3
		'
		'Label2
		'
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(72, 40)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(80, 16)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Catagory:"
		'
		'Label3
		'
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.Location = New System.Drawing.Point(288, 40)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(96, 16)
		Me.Label3.TabIndex = 5
		Me.Label3.Text = "Sub-Catagory:"
		'
		'Label4
		'
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.Location = New System.Drawing.Point(216, 40)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(24, 16)
		Me.Label4.TabIndex = 6
		Me.Label4.Text = "->"
		'
		'btnMove
		'
		Me.btnMove.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnMove.Location = New System.Drawing.Point(8, 120)
		Me.btnMove.Name = "btnMove"
		Me.btnMove.Size = New System.Drawing.Size(208, 24)
		Me.btnMove.TabIndex = 7
		Me.btnMove.Text = "&Move"
		'
		'btnCancel
		'
		Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.Location = New System.Drawing.Point(232, 120)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(208, 24)
		Me.btnCancel.TabIndex = 8
		Me.btnCancel.Text = "&Cancel"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 80)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(424, 40)
		Me.Label5.TabIndex = 9
		Me.Label5.Text = "Sub-Catagories can only be moved to diffrent Catagories. Mods can be moved to any" & _
		" other Catagories, Sub-Catagories or Nethier. (Ie: root) Select a Catagory to be" & _
		" able to select any sub-catagories. Click Move to confirm or cancel to abort."
		'
		'frmMove
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(450, 144)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnMove)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.cmbSubCatas)
		Me.Controls.Add(Me.cmbCatas)
		Me.Controls.Add(Me.txtName)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMove"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "SW: Empire At War Mod Manager - Move Sub-Catagory/Mod"
		Me.TopMost = True
		Me.ResumeLayout(False)

	End Sub

End Class
