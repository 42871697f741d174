Partial Class ScannerControl
	Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OsSkin1 = New SkinSoft.OSSkin.OSSkin
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.frmCustomScan = New System.Windows.Forms.GroupBox
        Me.lblSelectSource = New System.Windows.Forms.Label
        Me.cmbSource = New System.Windows.Forms.ComboBox
        Me.lblResolution = New System.Windows.Forms.Label
        Me.cmbResolution = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Cmbsize = New System.Windows.Forms.ComboBox
        Me.frmPixelType = New System.Windows.Forms.GroupBox
        Me.optBW = New System.Windows.Forms.RadioButton
        Me.optGray = New System.Windows.Forms.RadioButton
        Me.optRGB = New System.Windows.Forms.RadioButton
        Me.chkIfShowUI = New System.Windows.Forms.CheckBox
        Me.chkIfUseADF = New System.Windows.Forms.CheckBox
        Me.chkDuplex = New System.Windows.Forms.CheckBox
        Me.Btscan = New System.Windows.Forms.Button
        Me.frmSaveImage = New System.Windows.Forms.GroupBox
        Me.optBMP = New System.Windows.Forms.RadioButton
        Me.optJPEG = New System.Windows.Forms.RadioButton
        Me.optPNG = New System.Windows.Forms.RadioButton
        Me.optTIFF = New System.Windows.Forms.RadioButton
        Me.optPDF = New System.Windows.Forms.RadioButton
        Me.lblFileSize = New System.Windows.Forms.Label
        Me.txtFileSize = New System.Windows.Forms.TextBox
        Me.chkMultiPageTIFF = New System.Windows.Forms.CheckBox
        Me.chkMultiPagePDF = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Txtname = New System.Windows.Forms.TextBox
        Me.cbAttach = New System.Windows.Forms.Button
        Me.cbLanguage = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.WebTwainThum2 = New Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain
        Me.frame1 = New System.Windows.Forms.GroupBox
        Me.Twain2 = New Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdFirst = New System.Windows.Forms.Button
        Me.cmdPre = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdLast = New System.Windows.Forms.Button
        Me.txtCurrentImage = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTotalImage = New System.Windows.Forms.TextBox
        Me.cmdFit = New System.Windows.Forms.Button
        Me.cmdFact = New System.Windows.Forms.Button
        Me.cmdPointer = New System.Windows.Forms.Button
        Me.cmdHand = New System.Windows.Forms.Button
        Me.frmEditImage = New System.Windows.Forms.GroupBox
        Me.cmdRotateLeft = New System.Windows.Forms.Button
        Me.cmdRotateRight = New System.Windows.Forms.Button
        Me.cmdFlip = New System.Windows.Forms.Button
        Me.cmdMirror = New System.Windows.Forms.Button
        Me.cmdCrop = New System.Windows.Forms.Button
        Me.cmdShowImageEditor = New System.Windows.Forms.Button
        Me.cmdChangeImageSize = New System.Windows.Forms.Button
        Me.cmdSwitch = New System.Windows.Forms.Button
        Me.frmDeleteImage = New System.Windows.Forms.GroupBox
        Me.cmdRemoveCurrentImage = New System.Windows.Forms.Button
        Me.cmdRemoveAllImages = New System.Windows.Forms.Button
        Me.tbSkins = New System.Windows.Forms.ToolStripDropDownButton
        Me.windowsXPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.greenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.officeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.office2007SilverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.windowsVistaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.basicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.blackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.silverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.windowsAeroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.aeroBlueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.aeroBlackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.aeroSilverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.macOSXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.khakiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.frmCustomScan.SuspendLayout()
        Me.frmPixelType.SuspendLayout()
        Me.frmSaveImage.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.frame1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.frmEditImage.SuspendLayout()
        Me.frmDeleteImage.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbSkins})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tbSkins
        '
        Me.tbSkins.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.windowsXPToolStripMenuItem, Me.officeToolStripMenuItem, Me.windowsVistaToolStripMenuItem, Me.windowsAeroToolStripMenuItem, Me.macOSXToolStripMenuItem})
        Me.tbSkins.Name = "tbSkins"
        Me.tbSkins.Text = "Select Skin"
        '
        'windowsXPToolStripMenuItem
        '
        Me.windowsXPToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem1, Me.greenToolStripMenuItem, Me.toolStripMenuItem2, Me.toolStripMenuItem3})
        Me.windowsXPToolStripMenuItem.Name = "windowsXPToolStripMenuItem"
        Me.windowsXPToolStripMenuItem.Text = "Windows XP"
        '
        'toolStripMenuItem1
        '
        Me.toolStripMenuItem1.Name = "toolStripMenuItem1"
        Me.toolStripMenuItem1.Tag = "XPBLUE"
        Me.toolStripMenuItem1.Text = "Blue"
        '
        'greenToolStripMenuItem
        '
        Me.greenToolStripMenuItem.Name = "greenToolStripMenuItem"
        Me.greenToolStripMenuItem.Tag = "XPOLIVE"
        Me.greenToolStripMenuItem.Text = "Olive Green"
        '
        'toolStripMenuItem2
        '
        Me.toolStripMenuItem2.Name = "toolStripMenuItem2"
        Me.toolStripMenuItem2.Tag = "XPSILVER"
        Me.toolStripMenuItem2.Text = "Silver"
        '
        'toolStripMenuItem3
        '
        Me.toolStripMenuItem3.Name = "toolStripMenuItem3"
        Me.toolStripMenuItem3.Tag = "XPROYALE"
        Me.toolStripMenuItem3.Text = "Royale"
        '
        'officeToolStripMenuItem
        '
        Me.officeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem5, Me.toolStripMenuItem6, Me.office2007SilverToolStripMenuItem})
        Me.officeToolStripMenuItem.Name = "officeToolStripMenuItem"
        Me.officeToolStripMenuItem.Text = "Office 2007"
        '
        'toolStripMenuItem5
        '
        Me.toolStripMenuItem5.Name = "toolStripMenuItem5"
        Me.toolStripMenuItem5.Tag = "OFFICEBLUE"
        Me.toolStripMenuItem5.Text = "Blue"
        '
        'toolStripMenuItem6
        '
        Me.toolStripMenuItem6.Name = "toolStripMenuItem6"
        Me.toolStripMenuItem6.Tag = "OFFICEBLACK"
        Me.toolStripMenuItem6.Text = "Black"
        '
        'office2007SilverToolStripMenuItem
        '
        Me.office2007SilverToolStripMenuItem.Name = "office2007SilverToolStripMenuItem"
        Me.office2007SilverToolStripMenuItem.Tag = "OFFICESILVER"
        Me.office2007SilverToolStripMenuItem.Text = "Silver"
        '
        'windowsVistaToolStripMenuItem
        '
        Me.windowsVistaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.basicToolStripMenuItem, Me.blackToolStripMenuItem, Me.silverToolStripMenuItem})
        Me.windowsVistaToolStripMenuItem.Name = "windowsVistaToolStripMenuItem"
        Me.windowsVistaToolStripMenuItem.Text = "Windows Vista"
        '
        'basicToolStripMenuItem
        '
        Me.basicToolStripMenuItem.Name = "basicToolStripMenuItem"
        Me.basicToolStripMenuItem.Tag = "VISTABASIC"
        Me.basicToolStripMenuItem.Text = "Basic"
        '
        'blackToolStripMenuItem
        '
        Me.blackToolStripMenuItem.Name = "blackToolStripMenuItem"
        Me.blackToolStripMenuItem.Tag = "VISTABLACK"
        Me.blackToolStripMenuItem.Text = "Black"
        '
        'silverToolStripMenuItem
        '
        Me.silverToolStripMenuItem.Name = "silverToolStripMenuItem"
        Me.silverToolStripMenuItem.Tag = "VISTASILVER"
        Me.silverToolStripMenuItem.Text = "Silver"
        '
        'windowsAeroToolStripMenuItem
        '
        Me.windowsAeroToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.aeroBlueToolStripMenuItem, Me.aeroBlackToolStripMenuItem, Me.aeroSilverToolStripMenuItem})
        Me.windowsAeroToolStripMenuItem.Name = "windowsAeroToolStripMenuItem"
        Me.windowsAeroToolStripMenuItem.Text = "Windows Aero"
        '
        'aeroBlueToolStripMenuItem
        '
        Me.aeroBlueToolStripMenuItem.Name = "aeroBlueToolStripMenuItem"
        Me.aeroBlueToolStripMenuItem.Tag = "AEROBLUE"
        Me.aeroBlueToolStripMenuItem.Text = "Blue"
        '
        'aeroBlackToolStripMenuItem
        '
        Me.aeroBlackToolStripMenuItem.Name = "aeroBlackToolStripMenuItem"
        Me.aeroBlackToolStripMenuItem.Tag = "AEROBLACK"
        Me.aeroBlackToolStripMenuItem.Text = "Black"
        '
        'aeroSilverToolStripMenuItem
        '
        Me.aeroSilverToolStripMenuItem.Name = "aeroSilverToolStripMenuItem"
        Me.aeroSilverToolStripMenuItem.Tag = "AEROSILVER"
        Me.aeroSilverToolStripMenuItem.Text = "Silver"
        '
        'macOSXToolStripMenuItem
        '
        Me.macOSXToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem4, Me.toolStripMenuItem7, Me.toolStripMenuItem8, Me.toolStripMenuItem9, Me.khakiToolStripMenuItem})
        Me.macOSXToolStripMenuItem.Name = "macOSXToolStripMenuItem"
        Me.macOSXToolStripMenuItem.Text = "Mac OS X"
        '
        'toolStripMenuItem4
        '
        Me.toolStripMenuItem4.Name = "toolStripMenuItem4"
        Me.toolStripMenuItem4.Tag = "OSXTIGER"
        Me.toolStripMenuItem4.Text = "Tiger"
        '
        'toolStripMenuItem7
        '
        Me.toolStripMenuItem7.Name = "toolStripMenuItem7"
        Me.toolStripMenuItem7.Tag = "OSXPANTHER"
        Me.toolStripMenuItem7.Text = "Panther"
        '
        'toolStripMenuItem8
        '
        Me.toolStripMenuItem8.Name = "toolStripMenuItem8"
        Me.toolStripMenuItem8.Tag = "OSXLEOPARD"
        Me.toolStripMenuItem8.Text = "Leopard"
        '
        'toolStripMenuItem9
        '
        Me.toolStripMenuItem9.Name = "toolStripMenuItem9"
        Me.toolStripMenuItem9.Tag = "OSXITUNES"
        Me.toolStripMenuItem9.Text = "iTunes"
        '
        'khakiToolStripMenuItem
        '
        Me.khakiToolStripMenuItem.Name = "khakiToolStripMenuItem"
        Me.khakiToolStripMenuItem.Tag = "OSXBRUSHED"
        Me.khakiToolStripMenuItem.Text = "Brushed"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.frame1)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Location = New System.Drawing.Point(0, 25)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(900, 635)
        Me.Panel2.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.frmCustomScan)
        Me.Panel1.Controls.Add(Me.frmSaveImage)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Txtname)
        Me.Panel1.Controls.Add(Me.cbAttach)
        Me.Panel1.Controls.Add(Me.cbLanguage)
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(232, 629)
        Me.Panel1.TabIndex = 0
        '
        'frmCustomScan
        '
        Me.frmCustomScan.Controls.Add(Me.lblSelectSource)
        Me.frmCustomScan.Controls.Add(Me.cmbSource)
        Me.frmCustomScan.Controls.Add(Me.lblResolution)
        Me.frmCustomScan.Controls.Add(Me.cmbResolution)
        Me.frmCustomScan.Controls.Add(Me.Label2)
        Me.frmCustomScan.Controls.Add(Me.Cmbsize)
        Me.frmCustomScan.Controls.Add(Me.frmPixelType)
        Me.frmCustomScan.Controls.Add(Me.chkIfShowUI)
        Me.frmCustomScan.Controls.Add(Me.chkIfUseADF)
        Me.frmCustomScan.Controls.Add(Me.chkDuplex)
        Me.frmCustomScan.Controls.Add(Me.Btscan)
        Me.frmCustomScan.Location = New System.Drawing.Point(3, 3)
        Me.frmCustomScan.Name = "frmCustomScan"
        Me.frmCustomScan.Size = New System.Drawing.Size(226, 280)
        Me.frmCustomScan.TabIndex = 0
        Me.frmCustomScan.Text = "Scanner settings"
        '
        'lblSelectSource
        '
        Me.lblSelectSource.Location = New System.Drawing.Point(8, 18)
        Me.lblSelectSource.Name = "lblSelectSource"
        Me.lblSelectSource.Size = New System.Drawing.Size(210, 16)
        Me.lblSelectSource.TabIndex = 0
        Me.lblSelectSource.Text = "Select Source"
        '
        'cmbSource
        '
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.Location = New System.Drawing.Point(8, 35)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.Size = New System.Drawing.Size(210, 21)
        Me.cmbSource.TabIndex = 1
        '
        'lblResolution
        '
        Me.lblResolution.Location = New System.Drawing.Point(8, 60)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(100, 16)
        Me.lblResolution.TabIndex = 2
        Me.lblResolution.Text = "Resolution"
        '
        'cmbResolution
        '
        Me.cmbResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbResolution.Location = New System.Drawing.Point(8, 77)
        Me.cmbResolution.Name = "cmbResolution"
        Me.cmbResolution.Size = New System.Drawing.Size(100, 21)
        Me.cmbResolution.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(114, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Page size"
        '
        'Cmbsize
        '
        Me.Cmbsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmbsize.Location = New System.Drawing.Point(114, 77)
        Me.Cmbsize.Name = "Cmbsize"
        Me.Cmbsize.Size = New System.Drawing.Size(104, 21)
        Me.Cmbsize.TabIndex = 5
        '
        'frmPixelType
        '
        Me.frmPixelType.Controls.Add(Me.optBW)
        Me.frmPixelType.Controls.Add(Me.optGray)
        Me.frmPixelType.Controls.Add(Me.optRGB)
        Me.frmPixelType.Location = New System.Drawing.Point(8, 104)
        Me.frmPixelType.Name = "frmPixelType"
        Me.frmPixelType.Size = New System.Drawing.Size(210, 46)
        Me.frmPixelType.TabIndex = 6
        Me.frmPixelType.Text = "Pixel Type && Bit Depth"
        '
        'optBW
        '
        Me.optBW.Location = New System.Drawing.Point(8, 18)
        Me.optBW.Name = "optBW"
        Me.optBW.Size = New System.Drawing.Size(60, 20)
        Me.optBW.TabIndex = 0
        Me.optBW.Text = "B/W"
        '
        'optGray
        '
        Me.optGray.Location = New System.Drawing.Point(72, 18)
        Me.optGray.Name = "optGray"
        Me.optGray.Size = New System.Drawing.Size(60, 20)
        Me.optGray.TabIndex = 1
        Me.optGray.Text = "Gray"
        '
        'optRGB
        '
        Me.optRGB.Location = New System.Drawing.Point(136, 18)
        Me.optRGB.Name = "optRGB"
        Me.optRGB.Size = New System.Drawing.Size(66, 20)
        Me.optRGB.TabIndex = 2
        Me.optRGB.Text = "Colour"
        '
        'chkIfShowUI
        '
        Me.chkIfShowUI.Location = New System.Drawing.Point(8, 156)
        Me.chkIfShowUI.Name = "chkIfShowUI"
        Me.chkIfShowUI.Size = New System.Drawing.Size(210, 20)
        Me.chkIfShowUI.TabIndex = 7
        Me.chkIfShowUI.Text = "Use scanner interface"
        '
        'chkIfUseADF
        '
        Me.chkIfUseADF.Location = New System.Drawing.Point(8, 178)
        Me.chkIfUseADF.Name = "chkIfUseADF"
        Me.chkIfUseADF.Size = New System.Drawing.Size(210, 20)
        Me.chkIfUseADF.TabIndex = 8
        Me.chkIfUseADF.Text = "Use Automatic document feeder"
        '
        'chkDuplex
        '
        Me.chkDuplex.Location = New System.Drawing.Point(8, 200)
        Me.chkDuplex.Name = "chkDuplex"
        Me.chkDuplex.Size = New System.Drawing.Size(210, 20)
        Me.chkDuplex.TabIndex = 9
        Me.chkDuplex.Text = "Duplex Scan"
        '
        'Btscan
        '
        Me.Btscan.Location = New System.Drawing.Point(8, 228)
        Me.Btscan.Name = "Btscan"
        Me.Btscan.Size = New System.Drawing.Size(210, 40)
        Me.Btscan.TabIndex = 10
        Me.Btscan.Text = "Scan"
        '
        'frmSaveImage
        '
        Me.frmSaveImage.Controls.Add(Me.optBMP)
        Me.frmSaveImage.Controls.Add(Me.optJPEG)
        Me.frmSaveImage.Controls.Add(Me.optPNG)
        Me.frmSaveImage.Controls.Add(Me.optTIFF)
        Me.frmSaveImage.Controls.Add(Me.optPDF)
        Me.frmSaveImage.Controls.Add(Me.lblFileSize)
        Me.frmSaveImage.Controls.Add(Me.txtFileSize)
        Me.frmSaveImage.Controls.Add(Me.chkMultiPageTIFF)
        Me.frmSaveImage.Controls.Add(Me.chkMultiPagePDF)
        Me.frmSaveImage.Location = New System.Drawing.Point(3, 289)
        Me.frmSaveImage.Name = "frmSaveImage"
        Me.frmSaveImage.Size = New System.Drawing.Size(226, 136)
        Me.frmSaveImage.TabIndex = 1
        Me.frmSaveImage.Text = "Image file format"
        '
        'optBMP
        '
        Me.optBMP.Location = New System.Drawing.Point(8, 18)
        Me.optBMP.Name = "optBMP"
        Me.optBMP.Size = New System.Drawing.Size(66, 20)
        Me.optBMP.TabIndex = 0
        Me.optBMP.Text = "BMP"
        '
        'optJPEG
        '
        Me.optJPEG.Location = New System.Drawing.Point(8, 40)
        Me.optJPEG.Name = "optJPEG"
        Me.optJPEG.Size = New System.Drawing.Size(66, 20)
        Me.optJPEG.TabIndex = 1
        Me.optJPEG.Text = "JPEG"
        '
        'optPNG
        '
        Me.optPNG.Location = New System.Drawing.Point(8, 62)
        Me.optPNG.Name = "optPNG"
        Me.optPNG.Size = New System.Drawing.Size(66, 20)
        Me.optPNG.TabIndex = 2
        Me.optPNG.Text = "PNG"
        '
        'optTIFF
        '
        Me.optTIFF.Location = New System.Drawing.Point(8, 84)
        Me.optTIFF.Name = "optTIFF"
        Me.optTIFF.Size = New System.Drawing.Size(66, 20)
        Me.optTIFF.TabIndex = 3
        Me.optTIFF.Text = "TIFF"
        '
        'optPDF
        '
        Me.optPDF.Location = New System.Drawing.Point(8, 106)
        Me.optPDF.Name = "optPDF"
        Me.optPDF.Size = New System.Drawing.Size(66, 20)
        Me.optPDF.TabIndex = 4
        Me.optPDF.Text = "PDF"
        '
        'lblFileSize
        '
        Me.lblFileSize.Location = New System.Drawing.Point(80, 20)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(138, 16)
        Me.lblFileSize.TabIndex = 5
        Me.lblFileSize.Text = "File Size (Kb):"
        '
        'txtFileSize
        '
        Me.txtFileSize.ReadOnly = True
        Me.txtFileSize.Location = New System.Drawing.Point(80, 38)
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.Size = New System.Drawing.Size(100, 20)
        Me.txtFileSize.TabIndex = 6
        '
        'chkMultiPageTIFF
        '
        Me.chkMultiPageTIFF.Location = New System.Drawing.Point(80, 84)
        Me.chkMultiPageTIFF.Name = "chkMultiPageTIFF"
        Me.chkMultiPageTIFF.Size = New System.Drawing.Size(138, 20)
        Me.chkMultiPageTIFF.TabIndex = 7
        Me.chkMultiPageTIFF.Text = "Multi-Page TIFF"
        '
        'chkMultiPagePDF
        '
        Me.chkMultiPagePDF.Location = New System.Drawing.Point(80, 106)
        Me.chkMultiPagePDF.Name = "chkMultiPagePDF"
        Me.chkMultiPagePDF.Size = New System.Drawing.Size(138, 20)
        Me.chkMultiPagePDF.TabIndex = 8
        Me.chkMultiPagePDF.Text = "Multi-Page PDF"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 432)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(226, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "File name"
        '
        'Txtname
        '
        Me.Txtname.Location = New System.Drawing.Point(3, 450)
        Me.Txtname.Name = "Txtname"
        Me.Txtname.Size = New System.Drawing.Size(226, 20)
        Me.Txtname.TabIndex = 3
        '
        'cbAttach
        '
        Me.cbAttach.Location = New System.Drawing.Point(3, 478)
        Me.cbAttach.Name = "cbAttach"
        Me.cbAttach.Size = New System.Drawing.Size(226, 40)
        Me.cbAttach.TabIndex = 4
        Me.cbAttach.Text = "Attach"
        '
        'cbLanguage
        '
        Me.cbLanguage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLanguage.Location = New System.Drawing.Point(3, 600)
        Me.cbLanguage.Name = "cbLanguage"
        Me.cbLanguage.Size = New System.Drawing.Size(226, 21)
        Me.cbLanguage.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.WebTwainThum2)
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Location = New System.Drawing.Point(238, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(150, 629)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Pages"
        '
        'WebTwainThum2
        '
        Me.WebTwainThum2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebTwainThum2.Name = "WebTwainThum2"
        Me.WebTwainThum2.TabIndex = 0
        '
        'frame1
        '
        Me.frame1.Controls.Add(Me.Twain2)
        Me.frame1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frame1.Location = New System.Drawing.Point(392, 3)
        Me.frame1.Name = "frame1"
        Me.frame1.Size = New System.Drawing.Size(330, 629)
        Me.frame1.TabIndex = 2
        Me.frame1.Text = "Image"
        '
        'Twain2
        '
        Me.Twain2.Location = New System.Drawing.Point(2, 14)
        Me.Twain2.Name = "Twain2"
        Me.Twain2.Size = New System.Drawing.Size(327, 626)
        Me.Twain2.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.frmEditImage)
        Me.Panel3.Controls.Add(Me.frmDeleteImage)
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Location = New System.Drawing.Point(726, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(160, 629)
        Me.Panel3.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdFirst)
        Me.GroupBox1.Controls.Add(Me.cmdPre)
        Me.GroupBox1.Controls.Add(Me.cmdNext)
        Me.GroupBox1.Controls.Add(Me.cmdLast)
        Me.GroupBox1.Controls.Add(Me.txtCurrentImage)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtTotalImage)
        Me.GroupBox1.Controls.Add(Me.cmdFit)
        Me.GroupBox1.Controls.Add(Me.cmdFact)
        Me.GroupBox1.Controls.Add(Me.cmdPointer)
        Me.GroupBox1.Controls.Add(Me.cmdHand)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(154, 140)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "View Image"
        '
        'cmdFirst
        '
        Me.cmdFirst.Location = New System.Drawing.Point(6, 18)
        Me.cmdFirst.Name = "cmdFirst"
        Me.cmdFirst.Size = New System.Drawing.Size(34, 24)
        Me.cmdFirst.TabIndex = 0
        Me.cmdFirst.Text = "|<"
        '
        'cmdPre
        '
        Me.cmdPre.Location = New System.Drawing.Point(42, 18)
        Me.cmdPre.Name = "cmdPre"
        Me.cmdPre.Size = New System.Drawing.Size(34, 24)
        Me.cmdPre.TabIndex = 1
        Me.cmdPre.Text = "<"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(78, 18)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(34, 24)
        Me.cmdNext.TabIndex = 2
        Me.cmdNext.Text = ">"
        '
        'cmdLast
        '
        Me.cmdLast.Location = New System.Drawing.Point(114, 18)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.Size = New System.Drawing.Size(34, 24)
        Me.cmdLast.TabIndex = 3
        Me.cmdLast.Text = ">|"
        '
        'txtCurrentImage
        '
        Me.txtCurrentImage.ReadOnly = True
        Me.txtCurrentImage.Location = New System.Drawing.Point(6, 50)
        Me.txtCurrentImage.Name = "txtCurrentImage"
        Me.txtCurrentImage.Size = New System.Drawing.Size(60, 20)
        Me.txtCurrentImage.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(70, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "/"
        '
        'txtTotalImage
        '
        Me.txtTotalImage.ReadOnly = True
        Me.txtTotalImage.Location = New System.Drawing.Point(88, 50)
        Me.txtTotalImage.Name = "txtTotalImage"
        Me.txtTotalImage.Size = New System.Drawing.Size(60, 20)
        Me.txtTotalImage.TabIndex = 6
        '
        'cmdFit
        '
        Me.cmdFit.Location = New System.Drawing.Point(6, 80)
        Me.cmdFit.Name = "cmdFit"
        Me.cmdFit.Size = New System.Drawing.Size(70, 24)
        Me.cmdFit.TabIndex = 7
        Me.cmdFit.Text = "Fit"
        '
        'cmdFact
        '
        Me.cmdFact.Location = New System.Drawing.Point(78, 80)
        Me.cmdFact.Name = "cmdFact"
        Me.cmdFact.Size = New System.Drawing.Size(70, 24)
        Me.cmdFact.TabIndex = 8
        Me.cmdFact.Text = "Actual Size"
        '
        'cmdPointer
        '
        Me.cmdPointer.Location = New System.Drawing.Point(6, 108)
        Me.cmdPointer.Name = "cmdPointer"
        Me.cmdPointer.Size = New System.Drawing.Size(70, 24)
        Me.cmdPointer.TabIndex = 9
        Me.cmdPointer.Text = "Pointer"
        '
        'cmdHand
        '
        Me.cmdHand.Location = New System.Drawing.Point(78, 108)
        Me.cmdHand.Name = "cmdHand"
        Me.cmdHand.Size = New System.Drawing.Size(70, 24)
        Me.cmdHand.TabIndex = 10
        Me.cmdHand.Text = "Hand"
        '
        'frmEditImage
        '
        Me.frmEditImage.Controls.Add(Me.cmdRotateLeft)
        Me.frmEditImage.Controls.Add(Me.cmdRotateRight)
        Me.frmEditImage.Controls.Add(Me.cmdFlip)
        Me.frmEditImage.Controls.Add(Me.cmdMirror)
        Me.frmEditImage.Controls.Add(Me.cmdCrop)
        Me.frmEditImage.Controls.Add(Me.cmdShowImageEditor)
        Me.frmEditImage.Controls.Add(Me.cmdChangeImageSize)
        Me.frmEditImage.Controls.Add(Me.cmdSwitch)
        Me.frmEditImage.Location = New System.Drawing.Point(3, 149)
        Me.frmEditImage.Name = "frmEditImage"
        Me.frmEditImage.Size = New System.Drawing.Size(154, 250)
        Me.frmEditImage.TabIndex = 1
        Me.frmEditImage.Text = "Edit Image"
        '
        'cmdRotateLeft
        '
        Me.cmdRotateLeft.Location = New System.Drawing.Point(6, 18)
        Me.cmdRotateLeft.Name = "cmdRotateLeft"
        Me.cmdRotateLeft.Size = New System.Drawing.Size(142, 24)
        Me.cmdRotateLeft.TabIndex = 0
        Me.cmdRotateLeft.Text = "Rotate Left"
        '
        'cmdRotateRight
        '
        Me.cmdRotateRight.Location = New System.Drawing.Point(6, 46)
        Me.cmdRotateRight.Name = "cmdRotateRight"
        Me.cmdRotateRight.Size = New System.Drawing.Size(142, 24)
        Me.cmdRotateRight.TabIndex = 1
        Me.cmdRotateRight.Text = "Rotate Right"
        '
        'cmdFlip
        '
        Me.cmdFlip.Location = New System.Drawing.Point(6, 74)
        Me.cmdFlip.Name = "cmdFlip"
        Me.cmdFlip.Size = New System.Drawing.Size(142, 24)
        Me.cmdFlip.TabIndex = 2
        Me.cmdFlip.Text = "Flip"
        '
        'cmdMirror
        '
        Me.cmdMirror.Location = New System.Drawing.Point(6, 102)
        Me.cmdMirror.Name = "cmdMirror"
        Me.cmdMirror.Size = New System.Drawing.Size(142, 24)
        Me.cmdMirror.TabIndex = 3
        Me.cmdMirror.Text = "Mirror"
        '
        'cmdCrop
        '
        Me.cmdCrop.Location = New System.Drawing.Point(6, 130)
        Me.cmdCrop.Name = "cmdCrop"
        Me.cmdCrop.Size = New System.Drawing.Size(142, 24)
        Me.cmdCrop.TabIndex = 4
        Me.cmdCrop.Text = "Crop"
        '
        'cmdShowImageEditor
        '
        Me.cmdShowImageEditor.Location = New System.Drawing.Point(6, 158)
        Me.cmdShowImageEditor.Name = "cmdShowImageEditor"
        Me.cmdShowImageEditor.Size = New System.Drawing.Size(142, 24)
        Me.cmdShowImageEditor.TabIndex = 5
        Me.cmdShowImageEditor.Text = "Show Image Editor"
        '
        'cmdChangeImageSize
        '
        Me.cmdChangeImageSize.Location = New System.Drawing.Point(6, 186)
        Me.cmdChangeImageSize.Name = "cmdChangeImageSize"
        Me.cmdChangeImageSize.Size = New System.Drawing.Size(142, 24)
        Me.cmdChangeImageSize.TabIndex = 6
        Me.cmdChangeImageSize.Text = "Change Image Size"
        '
        'cmdSwitch
        '
        Me.cmdSwitch.Location = New System.Drawing.Point(6, 214)
        Me.cmdSwitch.Name = "cmdSwitch"
        Me.cmdSwitch.Size = New System.Drawing.Size(142, 24)
        Me.cmdSwitch.TabIndex = 7
        Me.cmdSwitch.Text = "Switch"
        '
        'frmDeleteImage
        '
        Me.frmDeleteImage.Controls.Add(Me.cmdRemoveCurrentImage)
        Me.frmDeleteImage.Controls.Add(Me.cmdRemoveAllImages)
        Me.frmDeleteImage.Location = New System.Drawing.Point(3, 405)
        Me.frmDeleteImage.Name = "frmDeleteImage"
        Me.frmDeleteImage.Size = New System.Drawing.Size(154, 80)
        Me.frmDeleteImage.TabIndex = 2
        Me.frmDeleteImage.Text = "Delete Image"
        '
        'cmdRemoveCurrentImage
        '
        Me.cmdRemoveCurrentImage.Location = New System.Drawing.Point(6, 18)
        Me.cmdRemoveCurrentImage.Name = "cmdRemoveCurrentImage"
        Me.cmdRemoveCurrentImage.Size = New System.Drawing.Size(142, 24)
        Me.cmdRemoveCurrentImage.TabIndex = 0
        Me.cmdRemoveCurrentImage.Text = "Remove Current Image"
        '
        'cmdRemoveAllImages
        '
        Me.cmdRemoveAllImages.Location = New System.Drawing.Point(6, 46)
        Me.cmdRemoveAllImages.Name = "cmdRemoveAllImages"
        Me.cmdRemoveAllImages.Size = New System.Drawing.Size(142, 24)
        Me.cmdRemoveAllImages.TabIndex = 1
        Me.cmdRemoveAllImages.Text = "Remove All Images"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'ScannerControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(892, 660)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "ScannerControl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scan Attach"
        Me.frmDeleteImage.ResumeLayout(False)
        Me.frmEditImage.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.frame1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.frmSaveImage.ResumeLayout(False)
        Me.frmSaveImage.PerformLayout()
        Me.frmPixelType.ResumeLayout(False)
        Me.frmPixelType.PerformLayout()
        Me.frmCustomScan.ResumeLayout(False)
        Me.frmCustomScan.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


	Friend WithEvents OsSkin1 As SkinSoft.OSSkin.OSSkin
	Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Private WithEvents tbSkins As System.Windows.Forms.ToolStripDropDownButton
	Private WithEvents windowsXPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents windowsVistaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents basicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents blackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents silverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents windowsAeroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents aeroSilverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents aeroBlueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents aeroBlackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents macOSXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents greenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents khakiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents officeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents toolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents office2007SilverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cbLanguage As System.Windows.Forms.ComboBox
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents cbAttach As System.Windows.Forms.Button
	Friend WithEvents Btscan As System.Windows.Forms.Button
	Public WithEvents frmDeleteImage As System.Windows.Forms.GroupBox
	Public WithEvents cmdRemoveAllImages As System.Windows.Forms.Button
	Public WithEvents cmdRemoveCurrentImage As System.Windows.Forms.Button
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents txtCurrentImage As System.Windows.Forms.TextBox
	Public WithEvents cmdPre As System.Windows.Forms.Button
	Public WithEvents cmdFirst As System.Windows.Forms.Button
	Public WithEvents txtTotalImage As System.Windows.Forms.TextBox
	Public WithEvents cmdNext As System.Windows.Forms.Button
	Public WithEvents cmdLast As System.Windows.Forms.Button
	Public WithEvents cmdHand As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents cmdPointer As System.Windows.Forms.Button
	Public WithEvents cmdFit As System.Windows.Forms.Button
	Public WithEvents cmdFact As System.Windows.Forms.Button
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents frame1 As System.Windows.Forms.GroupBox
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Public WithEvents frmEditImage As System.Windows.Forms.GroupBox
	Public WithEvents cmdSwitch As System.Windows.Forms.Button
	Public WithEvents cmdChangeImageSize As System.Windows.Forms.Button
End Class
