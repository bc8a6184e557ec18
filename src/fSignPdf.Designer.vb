<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSignPdf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSignPdf))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkSignAllPages = New System.Windows.Forms.CheckBox()
        Me.btnWatermarkImage = New System.Windows.Forms.Button()
        Me.txtWatermarkImagePath = New System.Windows.Forms.TextBox()
        Me.chkAddWatermarkImage = New System.Windows.Forms.CheckBox()
        Me.txtWatermark = New System.Windows.Forms.TextBox()
        Me.chkAddwatermark = New System.Windows.Forms.CheckBox()
        Me.lblVendorAccessID = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.tbnRefill = New System.Windows.Forms.Button()
        Me.txtOriginalPdfPassword = New System.Windows.Forms.TextBox()
        Me.chkOriginalPdfPassword = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblBalance = New System.Windows.Forms.Label()
        Me.chkDeleteOriginalPdf = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.optSelectSeparatePath = New System.Windows.Forms.RadioButton()
        Me.btnBrowseSeparateFolder = New System.Windows.Forms.Button()
        Me.txtSeparateSignPath = New System.Windows.Forms.TextBox()
        Me.optAutoSeparate = New System.Windows.Forms.RadioButton()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.chkPwd = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSignName = New System.Windows.Forms.TextBox()
        Me.optBulkPdf = New System.Windows.Forms.RadioButton()
        Me.optSinglePdf = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSelectFolder = New System.Windows.Forms.Button()
        Me.btnSign = New System.Windows.Forms.Button()
        Me.txtFolderPath = New System.Windows.Forms.TextBox()
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.lblStart = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblEnd = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblElapsed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.chkSignAllPages)
        Me.Panel2.Controls.Add(Me.btnWatermarkImage)
        Me.Panel2.Controls.Add(Me.txtWatermarkImagePath)
        Me.Panel2.Controls.Add(Me.chkAddWatermarkImage)
        Me.Panel2.Controls.Add(Me.txtWatermark)
        Me.Panel2.Controls.Add(Me.chkAddwatermark)
        Me.Panel2.Controls.Add(Me.lblVendorAccessID)
        Me.Panel2.Controls.Add(Me.lblCompanyName)
        Me.Panel2.Controls.Add(Me.tbnRefill)
        Me.Panel2.Controls.Add(Me.txtOriginalPdfPassword)
        Me.Panel2.Controls.Add(Me.chkOriginalPdfPassword)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.lblBalance)
        Me.Panel2.Controls.Add(Me.chkDeleteOriginalPdf)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.txtPwd)
        Me.Panel2.Controls.Add(Me.chkPwd)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txtSignName)
        Me.Panel2.Controls.Add(Me.optBulkPdf)
        Me.Panel2.Controls.Add(Me.optSinglePdf)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(858, 337)
        Me.Panel2.TabIndex = 22
        '
        'chkSignAllPages
        '
        Me.chkSignAllPages.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkSignAllPages.AutoSize = True
        Me.chkSignAllPages.ForeColor = System.Drawing.Color.Blue
        Me.chkSignAllPages.Location = New System.Drawing.Point(326, 90)
        Me.chkSignAllPages.Name = "chkSignAllPages"
        Me.chkSignAllPages.Size = New System.Drawing.Size(120, 21)
        Me.chkSignAllPages.TabIndex = 35
        Me.chkSignAllPages.Text = "Sign All Pages"
        Me.chkSignAllPages.UseVisualStyleBackColor = True
        '
        'btnWatermarkImage
        '
        Me.btnWatermarkImage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnWatermarkImage.BackColor = System.Drawing.Color.Gold
        Me.btnWatermarkImage.Location = New System.Drawing.Point(613, 293)
        Me.btnWatermarkImage.Name = "btnWatermarkImage"
        Me.btnWatermarkImage.Size = New System.Drawing.Size(38, 25)
        Me.btnWatermarkImage.TabIndex = 34
        Me.btnWatermarkImage.Text = "..."
        Me.btnWatermarkImage.UseVisualStyleBackColor = False
        '
        'txtWatermarkImagePath
        '
        Me.txtWatermarkImagePath.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtWatermarkImagePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWatermarkImagePath.Location = New System.Drawing.Point(467, 293)
        Me.txtWatermarkImagePath.Name = "txtWatermarkImagePath"
        Me.txtWatermarkImagePath.Size = New System.Drawing.Size(140, 25)
        Me.txtWatermarkImagePath.TabIndex = 33
        '
        'chkAddWatermarkImage
        '
        Me.chkAddWatermarkImage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkAddWatermarkImage.AutoSize = True
        Me.chkAddWatermarkImage.ForeColor = System.Drawing.Color.Blue
        Me.chkAddWatermarkImage.Location = New System.Drawing.Point(247, 295)
        Me.chkAddWatermarkImage.Name = "chkAddWatermarkImage"
        Me.chkAddWatermarkImage.Size = New System.Drawing.Size(172, 21)
        Me.chkAddWatermarkImage.TabIndex = 32
        Me.chkAddWatermarkImage.Text = "Add Watermark Image"
        Me.chkAddWatermarkImage.UseVisualStyleBackColor = True
        '
        'txtWatermark
        '
        Me.txtWatermark.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtWatermark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWatermark.Location = New System.Drawing.Point(467, 262)
        Me.txtWatermark.Name = "txtWatermark"
        Me.txtWatermark.Size = New System.Drawing.Size(140, 25)
        Me.txtWatermark.TabIndex = 30
        '
        'chkAddwatermark
        '
        Me.chkAddwatermark.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkAddwatermark.AutoSize = True
        Me.chkAddwatermark.ForeColor = System.Drawing.Color.Blue
        Me.chkAddwatermark.Location = New System.Drawing.Point(247, 263)
        Me.chkAddwatermark.Name = "chkAddwatermark"
        Me.chkAddwatermark.Size = New System.Drawing.Size(158, 21)
        Me.chkAddwatermark.TabIndex = 29
        Me.chkAddwatermark.Text = "Add Watermark Text"
        Me.chkAddwatermark.UseVisualStyleBackColor = True
        '
        'lblVendorAccessID
        '
        Me.lblVendorAccessID.AutoSize = True
        Me.lblVendorAccessID.BackColor = System.Drawing.Color.Transparent
        Me.lblVendorAccessID.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVendorAccessID.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblVendorAccessID.Location = New System.Drawing.Point(3, 49)
        Me.lblVendorAccessID.Name = "lblVendorAccessID"
        Me.lblVendorAccessID.Size = New System.Drawing.Size(18, 19)
        Me.lblVendorAccessID.TabIndex = 28
        Me.lblVendorAccessID.Text = "0"
        Me.lblVendorAccessID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCompanyName
        '
        Me.lblCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCompanyName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCompanyName.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblCompanyName.Font = New System.Drawing.Font("Courier New", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyName.ForeColor = System.Drawing.Color.RosyBrown
        Me.lblCompanyName.Location = New System.Drawing.Point(0, 0)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(854, 40)
        Me.lblCompanyName.TabIndex = 27
        Me.lblCompanyName.Text = "ClientName"
        Me.lblCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbnRefill
        '
        Me.tbnRefill.BackColor = System.Drawing.Color.LimeGreen
        Me.tbnRefill.Location = New System.Drawing.Point(10, 190)
        Me.tbnRefill.Name = "tbnRefill"
        Me.tbnRefill.Size = New System.Drawing.Size(116, 56)
        Me.tbnRefill.TabIndex = 26
        Me.tbnRefill.Text = "Prepaid Refill Request"
        Me.tbnRefill.UseVisualStyleBackColor = False
        '
        'txtOriginalPdfPassword
        '
        Me.txtOriginalPdfPassword.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtOriginalPdfPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOriginalPdfPassword.Location = New System.Drawing.Point(467, 230)
        Me.txtOriginalPdfPassword.Name = "txtOriginalPdfPassword"
        Me.txtOriginalPdfPassword.Size = New System.Drawing.Size(140, 25)
        Me.txtOriginalPdfPassword.TabIndex = 24
        '
        'chkOriginalPdfPassword
        '
        Me.chkOriginalPdfPassword.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkOriginalPdfPassword.AutoSize = True
        Me.chkOriginalPdfPassword.ForeColor = System.Drawing.Color.Blue
        Me.chkOriginalPdfPassword.Location = New System.Drawing.Point(247, 232)
        Me.chkOriginalPdfPassword.Name = "chkOriginalPdfPassword"
        Me.chkOriginalPdfPassword.Size = New System.Drawing.Size(221, 21)
        Me.chkOriginalPdfPassword.TabIndex = 23
        Me.chkOriginalPdfPassword.Text = "Original Pdf Password Exist ?"
        Me.chkOriginalPdfPassword.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(10, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 17)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Balance"
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.BackColor = System.Drawing.Color.Transparent
        Me.lblBalance.Font = New System.Drawing.Font("Cambria", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBalance.ForeColor = System.Drawing.Color.Blue
        Me.lblBalance.Location = New System.Drawing.Point(10, 137)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(24, 25)
        Me.lblBalance.TabIndex = 19
        Me.lblBalance.Text = "0"
        '
        'chkDeleteOriginalPdf
        '
        Me.chkDeleteOriginalPdf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDeleteOriginalPdf.BackColor = System.Drawing.Color.Red
        Me.chkDeleteOriginalPdf.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeleteOriginalPdf.ForeColor = System.Drawing.Color.GhostWhite
        Me.chkDeleteOriginalPdf.Location = New System.Drawing.Point(664, 265)
        Me.chkDeleteOriginalPdf.Name = "chkDeleteOriginalPdf"
        Me.chkDeleteOriginalPdf.Size = New System.Drawing.Size(181, 19)
        Me.chkDeleteOriginalPdf.TabIndex = 18
        Me.chkDeleteOriginalPdf.Text = "Delete Original Pdf"
        Me.chkDeleteOriginalPdf.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Panel3.Controls.Add(Me.optSelectSeparatePath)
        Me.Panel3.Controls.Add(Me.btnBrowseSeparateFolder)
        Me.Panel3.Controls.Add(Me.txtSeparateSignPath)
        Me.Panel3.Controls.Add(Me.optAutoSeparate)
        Me.Panel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel3.Location = New System.Drawing.Point(154, 129)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(547, 64)
        Me.Panel3.TabIndex = 17
        '
        'optSelectSeparatePath
        '
        Me.optSelectSeparatePath.AutoSize = True
        Me.optSelectSeparatePath.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.optSelectSeparatePath.ForeColor = System.Drawing.Color.Blue
        Me.optSelectSeparatePath.Location = New System.Drawing.Point(8, 36)
        Me.optSelectSeparatePath.Name = "optSelectSeparatePath"
        Me.optSelectSeparatePath.Size = New System.Drawing.Size(256, 22)
        Me.optSelectSeparatePath.TabIndex = 14
        Me.optSelectSeparatePath.Text = "Select Separate path for signed pdf"
        Me.optSelectSeparatePath.UseVisualStyleBackColor = True
        '
        'btnBrowseSeparateFolder
        '
        Me.btnBrowseSeparateFolder.BackColor = System.Drawing.Color.Gold
        Me.btnBrowseSeparateFolder.Location = New System.Drawing.Point(498, 34)
        Me.btnBrowseSeparateFolder.Name = "btnBrowseSeparateFolder"
        Me.btnBrowseSeparateFolder.Size = New System.Drawing.Size(38, 25)
        Me.btnBrowseSeparateFolder.TabIndex = 16
        Me.btnBrowseSeparateFolder.Text = "..."
        Me.btnBrowseSeparateFolder.UseVisualStyleBackColor = False
        '
        'txtSeparateSignPath
        '
        Me.txtSeparateSignPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSeparateSignPath.Location = New System.Drawing.Point(269, 34)
        Me.txtSeparateSignPath.Name = "txtSeparateSignPath"
        Me.txtSeparateSignPath.Size = New System.Drawing.Size(223, 25)
        Me.txtSeparateSignPath.TabIndex = 13
        '
        'optAutoSeparate
        '
        Me.optAutoSeparate.AutoSize = True
        Me.optAutoSeparate.Checked = True
        Me.optAutoSeparate.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.optAutoSeparate.ForeColor = System.Drawing.Color.Blue
        Me.optAutoSeparate.Location = New System.Drawing.Point(8, 3)
        Me.optAutoSeparate.Name = "optAutoSeparate"
        Me.optAutoSeparate.Size = New System.Drawing.Size(281, 22)
        Me.optAutoSeparate.TabIndex = 15
        Me.optAutoSeparate.TabStop = True
        Me.optAutoSeparate.Text = "Separate signed and original pdf folders"
        Me.optAutoSeparate.UseVisualStyleBackColor = True
        '
        'txtPwd
        '
        Me.txtPwd.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPwd.Location = New System.Drawing.Point(467, 199)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(140, 25)
        Me.txtPwd.TabIndex = 10
        '
        'chkPwd
        '
        Me.chkPwd.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkPwd.AutoSize = True
        Me.chkPwd.ForeColor = System.Drawing.Color.Blue
        Me.chkPwd.Location = New System.Drawing.Point(247, 201)
        Me.chkPwd.Name = "chkPwd"
        Me.chkPwd.Size = New System.Drawing.Size(217, 21)
        Me.chkPwd.TabIndex = 8
        Me.chkPwd.Text = "Add  Password to Signed Pdf"
        Me.chkPwd.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(663, 291)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(181, 38)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(463, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 19)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Signature Name :"
        '
        'txtSignName
        '
        Me.txtSignName.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtSignName.BackColor = System.Drawing.Color.Gold
        Me.txtSignName.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSignName.ForeColor = System.Drawing.Color.Blue
        Me.txtSignName.Location = New System.Drawing.Point(600, 87)
        Me.txtSignName.MaxLength = 50
        Me.txtSignName.Name = "txtSignName"
        Me.txtSignName.Size = New System.Drawing.Size(245, 25)
        Me.txtSignName.TabIndex = 4
        '
        'optBulkPdf
        '
        Me.optBulkPdf.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.optBulkPdf.AutoSize = True
        Me.optBulkPdf.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBulkPdf.ForeColor = System.Drawing.Color.Blue
        Me.optBulkPdf.Location = New System.Drawing.Point(162, 96)
        Me.optBulkPdf.Name = "optBulkPdf"
        Me.optBulkPdf.Size = New System.Drawing.Size(85, 23)
        Me.optBulkPdf.TabIndex = 3
        Me.optBulkPdf.Text = "Bulk Pdf"
        Me.optBulkPdf.UseVisualStyleBackColor = True
        '
        'optSinglePdf
        '
        Me.optSinglePdf.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.optSinglePdf.AutoSize = True
        Me.optSinglePdf.Checked = True
        Me.optSinglePdf.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSinglePdf.ForeColor = System.Drawing.Color.Blue
        Me.optSinglePdf.Location = New System.Drawing.Point(162, 60)
        Me.optSinglePdf.Name = "optSinglePdf"
        Me.optSinglePdf.Size = New System.Drawing.Size(98, 23)
        Me.optSinglePdf.TabIndex = 2
        Me.optSinglePdf.TabStop = True
        Me.optSinglePdf.Text = "Single pdf"
        Me.optSinglePdf.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.RosyBrown
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel1.Controls.Add(Me.btnSelectFolder)
        Me.Panel1.Controls.Add(Me.btnSign)
        Me.Panel1.Controls.Add(Me.txtFolderPath)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 337)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(858, 62)
        Me.Panel1.TabIndex = 23
        '
        'btnSelectFolder
        '
        Me.btnSelectFolder.BackColor = System.Drawing.Color.Blue
        Me.btnSelectFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectFolder.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectFolder.ForeColor = System.Drawing.Color.RosyBrown
        Me.btnSelectFolder.Location = New System.Drawing.Point(12, 16)
        Me.btnSelectFolder.Name = "btnSelectFolder"
        Me.btnSelectFolder.Size = New System.Drawing.Size(97, 27)
        Me.btnSelectFolder.TabIndex = 1
        Me.btnSelectFolder.Text = "Select File"
        Me.btnSelectFolder.UseVisualStyleBackColor = False
        '
        'btnSign
        '
        Me.btnSign.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSign.BackColor = System.Drawing.Color.Blue
        Me.btnSign.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSign.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSign.ForeColor = System.Drawing.Color.Gold
        Me.btnSign.Location = New System.Drawing.Point(692, 12)
        Me.btnSign.Name = "btnSign"
        Me.btnSign.Size = New System.Drawing.Size(154, 34)
        Me.btnSign.TabIndex = 4
        Me.btnSign.Text = "e-Sign  Docs"
        Me.btnSign.UseVisualStyleBackColor = False
        '
        'txtFolderPath
        '
        Me.txtFolderPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolderPath.BackColor = System.Drawing.Color.Blue
        Me.txtFolderPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFolderPath.Font = New System.Drawing.Font("Microsoft YaHei UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolderPath.ForeColor = System.Drawing.Color.Gold
        Me.txtFolderPath.Location = New System.Drawing.Point(115, 16)
        Me.txtFolderPath.Name = "txtFolderPath"
        Me.txtFolderPath.ReadOnly = True
        Me.txtFolderPath.Size = New System.Drawing.Size(572, 27)
        Me.txtFolderPath.TabIndex = 2
        '
        'lstStatus
        '
        Me.lstStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstStatus.BackColor = System.Drawing.Color.Black
        Me.lstStatus.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstStatus.ForeColor = System.Drawing.Color.LimeGreen
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.ItemHeight = 16
        Me.lstStatus.Location = New System.Drawing.Point(12, 464)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(834, 260)
        Me.lstStatus.TabIndex = 24
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'StatusBar
        '
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.StatusBar.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStart, Me.lblEnd, Me.lblElapsed, Me.lblTotal, Me.prgBar})
        Me.StatusBar.Location = New System.Drawing.Point(0, 399)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusBar.Size = New System.Drawing.Size(858, 50)
        Me.StatusBar.TabIndex = 25
        Me.StatusBar.Text = "StatusStrip1"
        '
        'lblStart
        '
        Me.lblStart.AutoSize = False
        Me.lblStart.BackColor = System.Drawing.Color.Red
        Me.lblStart.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblStart.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(150, 45)
        Me.lblStart.Text = "Start Time"
        '
        'lblEnd
        '
        Me.lblEnd.AutoSize = False
        Me.lblEnd.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblEnd.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(150, 45)
        Me.lblEnd.Text = "End Time"
        '
        'lblElapsed
        '
        Me.lblElapsed.AutoSize = False
        Me.lblElapsed.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblElapsed.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.lblElapsed.Name = "lblElapsed"
        Me.lblElapsed.Size = New System.Drawing.Size(150, 45)
        Me.lblElapsed.Text = "Elapsed Time"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = False
        Me.lblTotal.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(250, 45)
        Me.lblTotal.Text = "Total"
        '
        'prgBar
        '
        Me.prgBar.BackColor = System.Drawing.Color.Gold
        Me.prgBar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(150, 44)
        Me.prgBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'fSignPdf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(858, 741)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "fSignPdf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pdf e-Signer Pro"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents txtSignName As TextBox
    Friend WithEvents optBulkPdf As RadioButton
    Friend WithEvents optSinglePdf As RadioButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnSelectFolder As Button
    Friend WithEvents btnSign As Button
    Friend WithEvents txtFolderPath As TextBox
    Friend WithEvents lstStatus As ListBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents chkPwd As CheckBox
    Friend WithEvents txtPwd As TextBox
    Friend WithEvents txtSeparateSignPath As TextBox
    Friend WithEvents btnBrowseSeparateFolder As Button
    Friend WithEvents optAutoSeparate As RadioButton
    Friend WithEvents optSelectSeparatePath As RadioButton
    Friend WithEvents Panel3 As Panel
    Friend WithEvents chkDeleteOriginalPdf As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lblBalance As Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtOriginalPdfPassword As TextBox
    Friend WithEvents chkOriginalPdfPassword As CheckBox
    Friend WithEvents tbnRefill As Button
    Friend WithEvents StatusBar As StatusStrip
    Friend WithEvents lblStart As ToolStripStatusLabel
    Friend WithEvents lblEnd As ToolStripStatusLabel
    Friend WithEvents lblElapsed As ToolStripStatusLabel
    Friend WithEvents lblTotal As ToolStripStatusLabel
    Friend WithEvents prgBar As ToolStripProgressBar
    Friend WithEvents lblCompanyName As Label
    Friend WithEvents lblVendorAccessID As Label
    Friend WithEvents chkAddwatermark As CheckBox
    Friend WithEvents txtWatermark As TextBox
    Friend WithEvents btnWatermarkImage As Button
    Friend WithEvents txtWatermarkImagePath As TextBox
    Friend WithEvents chkAddWatermarkImage As CheckBox
    Friend WithEvents chkSignAllPages As CheckBox
End Class
