Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MI_File As System.Windows.Forms.MenuItem
    Friend WithEvents MI_Opt As System.Windows.Forms.MenuItem
    Friend WithEvents MI_Help As System.Windows.Forms.MenuItem
    Friend WithEvents MI_Quit As System.Windows.Forms.MenuItem
    Friend WithEvents MI_Manu As System.Windows.Forms.MenuItem
    Friend WithEvents MI_VerHist As System.Windows.Forms.MenuItem
    Friend WithEvents MI_About As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents sts_Main As System.Windows.Forms.StatusBar
    Friend WithEvents Mnu_Main As System.Windows.Forms.MainMenu
    Friend WithEvents CntMenu_Catag As System.Windows.Forms.ContextMenu
    Friend WithEvents CMI_Add As System.Windows.Forms.MenuItem
    Friend WithEvents CMI_Del As System.Windows.Forms.MenuItem
    Friend WithEvents CMI_Edit As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAuthors As System.Windows.Forms.TextBox
    Friend WithEvents btnURL As System.Windows.Forms.Button
    Friend WithEvents btnForum As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents btnDeActivate As System.Windows.Forms.Button
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents tre_Catagories As System.Windows.Forms.TreeView
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents CMI_Active As System.Windows.Forms.MenuItem
    Friend WithEvents CMI_Deactive As System.Windows.Forms.MenuItem
    Friend WithEvents MI_CFG As System.Windows.Forms.MenuItem
    Friend WithEvents stsBarInfoText As System.Windows.Forms.StatusBarPanel
    Friend WithEvents stsBarProgressBar As System.Windows.Forms.StatusBarPanel
    Friend WithEvents stsBarVersionInfo As System.Windows.Forms.StatusBarPanel
    Friend WithEvents prgsBar As System.Windows.Forms.ProgressBar
    Friend WithEvents TmrPrgs As System.Windows.Forms.Timer
    Private WithEvents tmrStatus As System.Windows.Forms.Timer
    Friend WithEvents CMI_Move As System.Windows.Forms.MenuItem
    Friend WithEvents MI_Run As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MI_Run2 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_Run2_Demo As System.Windows.Forms.MenuItem
    Friend WithEvents MI_Run2_Full As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.Mnu_Main = New System.Windows.Forms.MainMenu()
        Me.MI_File = New System.Windows.Forms.MenuItem()
        Me.MI_Run = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MI_Quit = New System.Windows.Forms.MenuItem()
        Me.MI_Opt = New System.Windows.Forms.MenuItem()
        Me.MI_CFG = New System.Windows.Forms.MenuItem()
        Me.MI_Help = New System.Windows.Forms.MenuItem()
        Me.MI_Manu = New System.Windows.Forms.MenuItem()
        Me.MI_VerHist = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MI_About = New System.Windows.Forms.MenuItem()
        Me.sts_Main = New System.Windows.Forms.StatusBar()
        Me.stsBarInfoText = New System.Windows.Forms.StatusBarPanel()
        Me.stsBarProgressBar = New System.Windows.Forms.StatusBarPanel()
        Me.stsBarVersionInfo = New System.Windows.Forms.StatusBarPanel()
        Me.tre_Catagories = New System.Windows.Forms.TreeView()
        Me.CntMenu_Catag = New System.Windows.Forms.ContextMenu()
        Me.CMI_Add = New System.Windows.Forms.MenuItem()
        Me.CMI_Del = New System.Windows.Forms.MenuItem()
        Me.CMI_Edit = New System.Windows.Forms.MenuItem()
        Me.CMI_Move = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.CMI_Active = New System.Windows.Forms.MenuItem()
        Me.CMI_Deactive = New System.Windows.Forms.MenuItem()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAuthors = New System.Windows.Forms.TextBox()
        Me.btnURL = New System.Windows.Forms.Button()
        Me.btnForum = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnDeActivate = New System.Windows.Forms.Button()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.tmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.prgsBar = New System.Windows.Forms.ProgressBar()
        Me.TmrPrgs = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MI_Run2 = New System.Windows.Forms.MenuItem()
        Me.MI_Run2_Demo = New System.Windows.Forms.MenuItem()
        Me.MI_Run2_Full = New System.Windows.Forms.MenuItem()
        CType(Me.stsBarInfoText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stsBarProgressBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stsBarVersionInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Mnu_Main
        '
        Me.Mnu_Main.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_File, Me.MI_Opt, Me.MI_Help})
        '
        'MI_File
        '
        Me.MI_File.Index = 0
        Me.MI_File.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_Run, Me.MI_Run2, Me.MenuItem3, Me.MI_Quit})
        Me.MI_File.Text = "&File"
        '
        'MI_Run
        '
        Me.MI_Run.Index = 0
        Me.MI_Run.Text = "&Run Empire At War"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'MI_Quit
        '
        Me.MI_Quit.Index = 3
        Me.MI_Quit.Text = "&Quit"
        '
        'MI_Opt
        '
        Me.MI_Opt.Index = 1
        Me.MI_Opt.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_CFG})
        Me.MI_Opt.Text = "&Options"
        '
        'MI_CFG
        '
        Me.MI_CFG.Index = 0
        Me.MI_CFG.Text = "&Config"
        '
        'MI_Help
        '
        Me.MI_Help.Index = 2
        Me.MI_Help.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_Manu, Me.MI_VerHist, Me.MenuItem8, Me.MI_About})
        Me.MI_Help.Text = "&Help"
        '
        'MI_Manu
        '
        Me.MI_Manu.Index = 0
        Me.MI_Manu.Text = "&Manuel"
        '
        'MI_VerHist
        '
        Me.MI_VerHist.Index = 1
        Me.MI_VerHist.Text = "&Version History"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "-"
        '
        'MI_About
        '
        Me.MI_About.Index = 3
        Me.MI_About.Text = "&About"
        '
        'sts_Main
        '
        Me.sts_Main.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sts_Main.Location = New System.Drawing.Point(0, 487)
        Me.sts_Main.Name = "sts_Main"
        Me.sts_Main.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.stsBarInfoText, Me.stsBarProgressBar, Me.stsBarVersionInfo})
        Me.sts_Main.ShowPanels = True
        Me.sts_Main.Size = New System.Drawing.Size(774, 24)
        Me.sts_Main.TabIndex = 0
        '
        'stsBarInfoText
        '
        Me.stsBarInfoText.Width = 250
        '
        'stsBarProgressBar
        '
        Me.stsBarProgressBar.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.stsBarProgressBar.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.stsBarProgressBar.Width = 400
        '
        'stsBarVersionInfo
        '
        Me.stsBarVersionInfo.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.stsBarVersionInfo.Text = "Version BETA 1.0"
        Me.stsBarVersionInfo.Width = 115
        '
        'tre_Catagories
        '
        Me.tre_Catagories.AllowDrop = True
        Me.tre_Catagories.ContextMenu = Me.CntMenu_Catag
        Me.tre_Catagories.ImageList = Me.imgList
        Me.tre_Catagories.Location = New System.Drawing.Point(8, 16)
        Me.tre_Catagories.Name = "tre_Catagories"
        Me.tre_Catagories.Size = New System.Drawing.Size(280, 448)
        Me.tre_Catagories.TabIndex = 1
        '
        'CntMenu_Catag
        '
        Me.CntMenu_Catag.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMI_Add, Me.CMI_Del, Me.CMI_Edit, Me.CMI_Move, Me.MenuItem1, Me.CMI_Active, Me.CMI_Deactive})
        '
        'CMI_Add
        '
        Me.CMI_Add.Index = 0
        Me.CMI_Add.Text = "&Insert"
        '
        'CMI_Del
        '
        Me.CMI_Del.Index = 1
        Me.CMI_Del.Text = "&Delete"
        '
        'CMI_Edit
        '
        Me.CMI_Edit.Index = 2
        Me.CMI_Edit.Text = "&Edit"
        '
        'CMI_Move
        '
        Me.CMI_Move.Index = 3
        Me.CMI_Move.Text = "&Move"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "-"
        '
        'CMI_Active
        '
        Me.CMI_Active.Index = 5
        Me.CMI_Active.Text = "Activate"
        '
        'CMI_Deactive
        '
        Me.CMI_Deactive.Index = 6
        Me.CMI_Deactive.Text = "Deactivate"
        '
        'imgList
        '
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tre_Catagories)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(296, 472)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Catagory Tree:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtInfo)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(312, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(456, 272)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Mod Information Window:"
        '
        'txtInfo
        '
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInfo.Location = New System.Drawing.Point(8, 16)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInfo.Size = New System.Drawing.Size(440, 248)
        Me.txtInfo.TabIndex = 0
        Me.txtInfo.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(312, 288)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Mod Author(s):"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(312, 312)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 24)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Mod Website:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(312, 336)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Mod Forum:"
        '
        'txtAuthors
        '
        Me.txtAuthors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAuthors.Location = New System.Drawing.Point(440, 288)
        Me.txtAuthors.Name = "txtAuthors"
        Me.txtAuthors.ReadOnly = True
        Me.txtAuthors.Size = New System.Drawing.Size(328, 20)
        Me.txtAuthors.TabIndex = 7
        Me.txtAuthors.Text = ""
        '
        'btnURL
        '
        Me.btnURL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnURL.Location = New System.Drawing.Point(424, 312)
        Me.btnURL.Name = "btnURL"
        Me.btnURL.Size = New System.Drawing.Size(344, 24)
        Me.btnURL.TabIndex = 8
        '
        'btnForum
        '
        Me.btnForum.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnForum.Location = New System.Drawing.Point(416, 336)
        Me.btnForum.Name = "btnForum"
        Me.btnForum.Size = New System.Drawing.Size(352, 24)
        Me.btnForum.TabIndex = 9
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnDeActivate)
        Me.GroupBox3.Controls.Add(Me.btnActivate)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(312, 432)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(456, 56)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mod Activation Controls:"
        '
        'btnDeActivate
        '
        Me.btnDeActivate.Location = New System.Drawing.Point(240, 24)
        Me.btnDeActivate.Name = "btnDeActivate"
        Me.btnDeActivate.Size = New System.Drawing.Size(208, 24)
        Me.btnDeActivate.TabIndex = 1
        Me.btnDeActivate.Text = "&Deactivate"
        '
        'btnActivate
        '
        Me.btnActivate.Location = New System.Drawing.Point(8, 24)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(224, 24)
        Me.btnActivate.TabIndex = 0
        Me.btnActivate.Text = "&Activate"
        '
        'tmrStatus
        '
        Me.tmrStatus.Interval = 5
        '
        'prgsBar
        '
        Me.prgsBar.Location = New System.Drawing.Point(256, 496)
        Me.prgsBar.Name = "prgsBar"
        Me.prgsBar.Size = New System.Drawing.Size(392, 8)
        Me.prgsBar.TabIndex = 11
        Me.prgsBar.Visible = False
        '
        'TmrPrgs
        '
        Me.TmrPrgs.Interval = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtLog)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(304, 360)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(464, 72)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Log Window:"
        '
        'txtLog
        '
        Me.txtLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLog.Location = New System.Drawing.Point(8, 16)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(456, 48)
        Me.txtLog.TabIndex = 0
        Me.txtLog.Text = ""
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 25
        '
        'MI_Run2
        '
        Me.MI_Run2.Index = 1
        Me.MI_Run2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI_Run2_Demo, Me.MI_Run2_Full})
        Me.MI_Run2.Text = "&Run Empire At War"
        '
        'MI_Run2_Demo
        '
        Me.MI_Run2_Demo.Index = 0
        Me.MI_Run2_Demo.Text = "&Demo"
        '
        'MI_Run2_Full
        '
        Me.MI_Run2_Full.Index = 1
        Me.MI_Run2_Full.Text = "&Retail"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(774, 511)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.prgsBar)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnForum)
        Me.Controls.Add(Me.btnURL)
        Me.Controls.Add(Me.txtAuthors)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.sts_Main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.Mnu_Main
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Star Wars: Empire At War - Mod Manager"
        CType(Me.stsBarInfoText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stsBarProgressBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stsBarVersionInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
