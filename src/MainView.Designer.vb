<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainView
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainView))
        Me.ribbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.ribbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.ribbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.MvvmContext1 = New DevExpress.Utils.MVVM.MVVMContext(Me.components)
        Me.BTN_Play = New DevExpress.XtraEditors.SimpleButton()
        Me.TM_SongTitle = New System.Windows.Forms.Timer(Me.components)
        Me.TRB_Volume = New DevExpress.XtraEditors.ZoomTrackBarControl()
        Me.LBL_TrackPosition = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LBL_TrackInfoScroller = New DevExpress.XtraEditors.TextEdit()
        Me.TM_ScrollingText = New System.Windows.Forms.Timer(Me.components)
        Me.TM_GraphicEQ = New System.Windows.Forms.Timer(Me.components)
        Me.TM_MP3TAGS = New System.Windows.Forms.Timer(Me.components)
        Me.BTN_Mute = New DevExpress.XtraEditors.SimpleButton()
        Me.LBL_Bitrate = New System.Windows.Forms.Label()
        CType(Me.ribbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MvvmContext1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TRB_Volume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TRB_Volume.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LBL_TrackInfoScroller.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ribbonControl1
        '
        Me.ribbonControl1.EmptyAreaImageOptions.ImagePadding = New System.Windows.Forms.Padding(99, 102, 99, 102)
        Me.ribbonControl1.ExpandCollapseItem.Id = 0
        Me.ribbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.ribbonControl1.ExpandCollapseItem, Me.ribbonControl1.SearchEditItem})
        Me.ribbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.ribbonControl1.Margin = New System.Windows.Forms.Padding(9, 12, 9, 12)
        Me.ribbonControl1.MaxItemId = 1
        Me.ribbonControl1.Name = "ribbonControl1"
        Me.ribbonControl1.OptionsMenuMinWidth = 1073
        Me.ribbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.ribbonPage1})
        Me.ribbonControl1.ShowDisplayOptionsMenuButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl1.Size = New System.Drawing.Size(602, 86)
        '
        'ribbonPage1
        '
        Me.ribbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.ribbonPageGroup1})
        Me.ribbonPage1.Name = "ribbonPage1"
        Me.ribbonPage1.Text = "ribbonPage1"
        '
        'ribbonPageGroup1
        '
        Me.ribbonPageGroup1.Name = "ribbonPageGroup1"
        Me.ribbonPageGroup1.Text = "ribbonPageGroup1"
        '
        'MvvmContext1
        '
        Me.MvvmContext1.ContainerControl = Me
        Me.MvvmContext1.ViewModelType = GetType(ObbeTia.MainViewModel)
        '
        'BTN_Play
        '
        Me.BTN_Play.AllowFocus = False
        Me.BTN_Play.Appearance.Font = New System.Drawing.Font("Webdings", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BTN_Play.Appearance.ForeColor = System.Drawing.Color.Purple
        Me.BTN_Play.Appearance.Options.UseFont = True
        Me.BTN_Play.Appearance.Options.UseForeColor = True
        Me.BTN_Play.Location = New System.Drawing.Point(26, 172)
        Me.BTN_Play.Margin = New System.Windows.Forms.Padding(9)
        Me.BTN_Play.Name = "BTN_Play"
        Me.BTN_Play.Size = New System.Drawing.Size(91, 75)
        Me.BTN_Play.TabIndex = 3
        Me.BTN_Play.Text = "4"
        '
        'TM_SongTitle
        '
        Me.TM_SongTitle.Interval = 10000
        '
        'TRB_Volume
        '
        Me.TRB_Volume.EditValue = 1000
        Me.TRB_Volume.Location = New System.Drawing.Point(180, 194)
        Me.TRB_Volume.Margin = New System.Windows.Forms.Padding(6)
        Me.TRB_Volume.Name = "TRB_Volume"
        Me.TRB_Volume.Properties.LookAndFeel.SkinMaskColor = System.Drawing.Color.Blue
        Me.TRB_Volume.Properties.LookAndFeel.SkinMaskColor2 = System.Drawing.Color.Blue
        Me.TRB_Volume.Properties.LookAndFeel.SkinName = "Office 2013 Dark Gray"
        Me.TRB_Volume.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.TRB_Volume.Properties.Maximum = 1000
        Me.TRB_Volume.Properties.Middle = 500
        Me.TRB_Volume.Properties.SmallChange = 50
        Me.TRB_Volume.Size = New System.Drawing.Size(283, 33)
        Me.TRB_Volume.TabIndex = 9
        Me.TRB_Volume.Value = 1000
        '
        'LBL_TrackPosition
        '
        Me.LBL_TrackPosition.AutoSize = True
        Me.LBL_TrackPosition.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TrackPosition.Font = New System.Drawing.Font("Segoe UI Variable Display", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_TrackPosition.ForeColor = System.Drawing.Color.White
        Me.LBL_TrackPosition.Location = New System.Drawing.Point(478, 98)
        Me.LBL_TrackPosition.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LBL_TrackPosition.Name = "LBL_TrackPosition"
        Me.LBL_TrackPosition.Size = New System.Drawing.Size(96, 31)
        Me.LBL_TrackPosition.TabIndex = 33
        Me.LBL_TrackPosition.Text = "00:00:00"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(475, 172)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(99, 75)
        Me.PictureBox1.TabIndex = 40
        Me.PictureBox1.TabStop = False
        '
        'LBL_TrackInfoScroller
        '
        Me.LBL_TrackInfoScroller.EditValue = "Track Name"
        Me.LBL_TrackInfoScroller.Enabled = False
        Me.LBL_TrackInfoScroller.Location = New System.Drawing.Point(12, 93)
        Me.LBL_TrackInfoScroller.Name = "LBL_TrackInfoScroller"
        Me.LBL_TrackInfoScroller.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.LBL_TrackInfoScroller.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI Variable Text", 14.25!)
        Me.LBL_TrackInfoScroller.Properties.Appearance.ForeColor = System.Drawing.Color.White
        Me.LBL_TrackInfoScroller.Properties.Appearance.Options.UseBackColor = True
        Me.LBL_TrackInfoScroller.Properties.Appearance.Options.UseFont = True
        Me.LBL_TrackInfoScroller.Properties.Appearance.Options.UseForeColor = True
        Me.LBL_TrackInfoScroller.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LBL_TrackInfoScroller.Properties.ReadOnly = True
        Me.LBL_TrackInfoScroller.Size = New System.Drawing.Size(464, 70)
        Me.LBL_TrackInfoScroller.TabIndex = 45
        '
        'TM_ScrollingText
        '
        Me.TM_ScrollingText.Interval = 200
        '
        'TM_MP3TAGS
        '
        Me.TM_MP3TAGS.Interval = 200
        '
        'BTN_Mute
        '
        Me.BTN_Mute.AllowFocus = False
        Me.BTN_Mute.Appearance.Font = New System.Drawing.Font("Webdings", 8.142858!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BTN_Mute.Appearance.Options.UseFont = True
        Me.BTN_Mute.Location = New System.Drawing.Point(131, 189)
        Me.BTN_Mute.Name = "BTN_Mute"
        Me.BTN_Mute.Size = New System.Drawing.Size(40, 41)
        Me.BTN_Mute.TabIndex = 47
        Me.BTN_Mute.Text = "X"
        '
        'LBL_Bitrate
        '
        Me.LBL_Bitrate.AutoSize = True
        Me.LBL_Bitrate.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Bitrate.Font = New System.Drawing.Font("Segoe UI Variable Display", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Bitrate.ForeColor = System.Drawing.Color.White
        Me.LBL_Bitrate.Location = New System.Drawing.Point(475, 132)
        Me.LBL_Bitrate.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LBL_Bitrate.Name = "LBL_Bitrate"
        Me.LBL_Bitrate.Size = New System.Drawing.Size(99, 31)
        Me.LBL_Bitrate.TabIndex = 49
        Me.LBL_Bitrate.Text = "320Kbps"
        Me.LBL_Bitrate.Visible = False
        '
        'MainView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 263)
        Me.Controls.Add(Me.LBL_Bitrate)
        Me.Controls.Add(Me.BTN_Mute)
        Me.Controls.Add(Me.LBL_TrackInfoScroller)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LBL_TrackPosition)
        Me.Controls.Add(Me.TRB_Volume)
        Me.Controls.Add(Me.BTN_Play)
        Me.Controls.Add(Me.ribbonControl1)
        Me.IconOptions.Image = CType(resources.GetObject("MainView.IconOptions.Image"), System.Drawing.Image)
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(606, 265)
        Me.MinimumSize = New System.Drawing.Size(606, 265)
        Me.Name = "MainView"
        Me.Ribbon = Me.ribbonControl1
        Me.RibbonVisibility = DevExpress.XtraBars.Ribbon.RibbonVisibility.Hidden
        Me.Text = "Harbor Lights FM"
        CType(Me.ribbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MvvmContext1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRB_Volume.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRB_Volume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LBL_TrackInfoScroller.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ribbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Private WithEvents ribbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Private WithEvents ribbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents MvvmContext1 As DevExpress.Utils.MVVM.MVVMContext
    Friend WithEvents BTN_Play As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TM_SongTitle As Timer
    Friend WithEvents LBL_TrackInfoScroller As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents LBL_TrackPosition As Label
    Friend WithEvents TRB_Volume As DevExpress.XtraEditors.ZoomTrackBarControl
    Friend WithEvents TM_ScrollingText As Timer
    Friend WithEvents TM_GraphicEQ As Timer
    Friend WithEvents TM_MP3TAGS As Timer
    Friend WithEvents BTN_Mute As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LBL_Bitrate As Label
End Class
