<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Hlavni
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Hlavni))
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LPolozek = New System.Windows.Forms.Label()
        Me.ChLBDokl = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BDetail = New PJControls.PJButton()
        Me.CBSklad = New PJControls.PJComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DTDo = New System.Windows.Forms.DateTimePicker()
        Me.DTOd = New System.Windows.Forms.DateTimePicker()
        Me.CHLBDod = New System.Windows.Forms.CheckedListBox()
        Me.ChBVse = New System.Windows.Forms.CheckBox()
        Me.ChbOnly = New System.Windows.Forms.CheckBox()
        Me.ChBObjMn = New System.Windows.Forms.CheckBox()
        Me.GVData = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBIntNote = New System.Windows.Forms.TextBox()
        Me.BNacti = New PJControls.PJButton()
        Me.BLoadFile = New PJControls.PJButton()
        Me.BObjednej = New PJControls.PJButton()
        Me.BKonec = New PJControls.PJButton()
        Me.BNastav = New PJControls.PJButton()
        Me.Logo = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.GVData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OFD1
        '
        Me.OFD1.FileName = "OFD1"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 529)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Položek:"
        '
        'LPolozek
        '
        Me.LPolozek.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LPolozek.AutoSize = True
        Me.LPolozek.Location = New System.Drawing.Point(72, 529)
        Me.LPolozek.Margin = New System.Windows.Forms.Padding(0)
        Me.LPolozek.Name = "LPolozek"
        Me.LPolozek.Size = New System.Drawing.Size(63, 16)
        Me.LPolozek.TabIndex = 14
        Me.LPolozek.Text = "LPolozek"
        '
        'ChLBDokl
        '
        Me.ChLBDokl.CheckOnClick = True
        Me.ChLBDokl.FormattingEnabled = True
        Me.ChLBDokl.Items.AddRange(New Object() {"Výdejka", "Faktura vydaná", "Pokladna", "Prodejka"})
        Me.ChLBDokl.Location = New System.Drawing.Point(104, 6)
        Me.ChLBDokl.Margin = New System.Windows.Forms.Padding(4)
        Me.ChLBDokl.Name = "ChLBDokl"
        Me.ChLBDokl.Size = New System.Drawing.Size(159, 72)
        Me.ChLBDokl.TabIndex = 16
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BDetail)
        Me.GroupBox1.Controls.Add(Me.CBSklad)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(271, 5)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(255, 79)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Výchozí sklad"
        '
        'BDetail
        '
        Me.BDetail.BackColor = System.Drawing.Color.CornflowerBlue
        Me.BDetail.BottomShadow = 4
        Me.BDetail.EndShadow = 4
        Me.BDetail.FlatAppearance.BorderSize = 0
        Me.BDetail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BDetail.Location = New System.Drawing.Point(171, 37)
        Me.BDetail.Name = "BDetail"
        Me.BDetail.NewBorderColor = System.Drawing.Color.Black
        Me.BDetail.NewBorderSize = 1
        Me.BDetail.Radius = 10
        Me.BDetail.Shadow = True
        Me.BDetail.Size = New System.Drawing.Size(73, 36)
        Me.BDetail.StartShadow = 0
        Me.BDetail.TabIndex = 5
        Me.BDetail.Text = "Detail"
        Me.BDetail.TopShadow = 0
        Me.BDetail.UseVisualStyleBackColor = False
        '
        'CBSklad
        '
        Me.CBSklad.BottomShadow = 2
        Me.CBSklad.EndShadow = 2
        Me.CBSklad.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.CBSklad.FormattingEnabled = True
        Me.CBSklad.Location = New System.Drawing.Point(11, 43)
        Me.CBSklad.Name = "CBSklad"
        Me.CBSklad.NewBorderColor = System.Drawing.Color.Navy
        Me.CBSklad.NewButtonColor = System.Drawing.Color.CornflowerBlue
        Me.CBSklad.Radius = 5
        Me.CBSklad.Shadow = True
        Me.CBSklad.Size = New System.Drawing.Size(154, 24)
        Me.CBSklad.StartShadow = 3
        Me.CBSklad.TabIndex = 4
        Me.CBSklad.TopShadow = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Zvolte sklad"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.DTDo)
        Me.GroupBox2.Controls.Add(Me.DTOd)
        Me.GroupBox2.Location = New System.Drawing.Point(534, 5)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(303, 79)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Období"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Datum od"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(153, 24)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Datum do"
        '
        'DTDo
        '
        Me.DTDo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTDo.Location = New System.Drawing.Point(156, 44)
        Me.DTDo.Margin = New System.Windows.Forms.Padding(4)
        Me.DTDo.Name = "DTDo"
        Me.DTDo.Size = New System.Drawing.Size(139, 22)
        Me.DTDo.TabIndex = 1
        '
        'DTOd
        '
        Me.DTOd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTOd.Location = New System.Drawing.Point(8, 44)
        Me.DTOd.Margin = New System.Windows.Forms.Padding(4)
        Me.DTOd.Name = "DTOd"
        Me.DTOd.Size = New System.Drawing.Size(139, 22)
        Me.DTOd.TabIndex = 0
        '
        'CHLBDod
        '
        Me.CHLBDod.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar
        Me.CHLBDod.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CHLBDod.CheckOnClick = True
        Me.CHLBDod.Location = New System.Drawing.Point(133, 21)
        Me.CHLBDod.Margin = New System.Windows.Forms.Padding(4)
        Me.CHLBDod.Name = "CHLBDod"
        Me.CHLBDod.Size = New System.Drawing.Size(272, 89)
        Me.CHLBDod.TabIndex = 18
        Me.CHLBDod.ThreeDCheckBoxes = True
        '
        'ChBVse
        '
        Me.ChBVse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChBVse.AutoSize = True
        Me.ChBVse.Location = New System.Drawing.Point(8, 51)
        Me.ChBVse.Margin = New System.Windows.Forms.Padding(4)
        Me.ChBVse.Name = "ChBVse"
        Me.ChBVse.Size = New System.Drawing.Size(108, 20)
        Me.ChBVse.TabIndex = 20
        Me.ChBVse.Text = "Všichni/žádní "
        Me.ChBVse.UseVisualStyleBackColor = True
        '
        'ChbOnly
        '
        Me.ChbOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChbOnly.AutoSize = True
        Me.ChbOnly.Location = New System.Drawing.Point(8, 23)
        Me.ChbOnly.Margin = New System.Windows.Forms.Padding(4)
        Me.ChbOnly.Name = "ChbOnly"
        Me.ChbOnly.Size = New System.Drawing.Size(95, 20)
        Me.ChbOnly.TabIndex = 21
        Me.ChbOnly.Text = "Jen vybraní"
        Me.ChbOnly.UseVisualStyleBackColor = True
        '
        'ChBObjMn
        '
        Me.ChBObjMn.AutoSize = True
        Me.ChBObjMn.Location = New System.Drawing.Point(8, 23)
        Me.ChBObjMn.Margin = New System.Windows.Forms.Padding(4)
        Me.ChBObjMn.Name = "ChBObjMn"
        Me.ChBObjMn.Size = New System.Drawing.Size(149, 20)
        Me.ChBObjMn.TabIndex = 22
        Me.ChBObjMn.Text = "Předvyplnit objednat"
        Me.ChBObjMn.UseVisualStyleBackColor = True
        '
        'GVData
        '
        Me.GVData.AllowUserToAddRows = False
        Me.GVData.AllowUserToDeleteRows = False
        Me.GVData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GVData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GVData.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.GVData.Location = New System.Drawing.Point(7, 92)
        Me.GVData.Margin = New System.Windows.Forms.Padding(4)
        Me.GVData.Name = "GVData"
        Me.GVData.Size = New System.Drawing.Size(1319, 433)
        Me.GVData.TabIndex = 23
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.CHLBDod)
        Me.GroupBox3.Controls.Add(Me.ChbOnly)
        Me.GroupBox3.Controls.Add(Me.ChBVse)
        Me.GroupBox3.Location = New System.Drawing.Point(787, 529)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(415, 129)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Vyberte dodavatele"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ChBObjMn)
        Me.GroupBox4.Location = New System.Drawing.Point(845, 6)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(175, 79)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Další"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 613)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Interní poznámka"
        '
        'TBIntNote
        '
        Me.TBIntNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBIntNote.Location = New System.Drawing.Point(7, 633)
        Me.TBIntNote.Margin = New System.Windows.Forms.Padding(4)
        Me.TBIntNote.Name = "TBIntNote"
        Me.TBIntNote.Size = New System.Drawing.Size(772, 22)
        Me.TBIntNote.TabIndex = 26
        '
        'BNacti
        '
        Me.BNacti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BNacti.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.BNacti.BottomShadow = 4
        Me.BNacti.EndShadow = 4
        Me.BNacti.FlatAppearance.BorderSize = 0
        Me.BNacti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BNacti.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BNacti.Location = New System.Drawing.Point(1031, 5)
        Me.BNacti.Name = "BNacti"
        Me.BNacti.NewBorderColor = System.Drawing.Color.Black
        Me.BNacti.NewBorderSize = 1
        Me.BNacti.Radius = 10
        Me.BNacti.Shadow = True
        Me.BNacti.Size = New System.Drawing.Size(170, 38)
        Me.BNacti.StartShadow = 0
        Me.BNacti.TabIndex = 27
        Me.BNacti.Text = "Načíst adresy a sklady"
        Me.BNacti.TopShadow = 0
        Me.BNacti.UseVisualStyleBackColor = False
        '
        'BLoadFile
        '
        Me.BLoadFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BLoadFile.BackColor = System.Drawing.Color.GreenYellow
        Me.BLoadFile.BottomShadow = 4
        Me.BLoadFile.EndShadow = 4
        Me.BLoadFile.FlatAppearance.BorderSize = 0
        Me.BLoadFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BLoadFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BLoadFile.Location = New System.Drawing.Point(1207, 49)
        Me.BLoadFile.Name = "BLoadFile"
        Me.BLoadFile.NewBorderColor = System.Drawing.Color.Black
        Me.BLoadFile.NewBorderSize = 1
        Me.BLoadFile.Radius = 10
        Me.BLoadFile.Shadow = True
        Me.BLoadFile.Size = New System.Drawing.Size(116, 38)
        Me.BLoadFile.StartShadow = 0
        Me.BLoadFile.TabIndex = 29
        Me.BLoadFile.Text = "Načíst pohyby"
        Me.BLoadFile.TopShadow = 0
        Me.BLoadFile.UseVisualStyleBackColor = False
        '
        'BObjednej
        '
        Me.BObjednej.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BObjednej.BackColor = System.Drawing.Color.GreenYellow
        Me.BObjednej.BottomShadow = 4
        Me.BObjednej.EndShadow = 4
        Me.BObjednej.FlatAppearance.BorderSize = 0
        Me.BObjednej.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BObjednej.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BObjednej.Location = New System.Drawing.Point(1207, 576)
        Me.BObjednej.Name = "BObjednej"
        Me.BObjednej.NewBorderColor = System.Drawing.Color.Black
        Me.BObjednej.NewBorderSize = 1
        Me.BObjednej.Radius = 10
        Me.BObjednej.Shadow = True
        Me.BObjednej.Size = New System.Drawing.Size(116, 38)
        Me.BObjednej.StartShadow = 0
        Me.BObjednej.TabIndex = 30
        Me.BObjednej.Text = "Objednávky"
        Me.BObjednej.TopShadow = 0
        Me.BObjednej.UseVisualStyleBackColor = False
        '
        'BKonec
        '
        Me.BKonec.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BKonec.BackColor = System.Drawing.Color.Tomato
        Me.BKonec.BottomShadow = 4
        Me.BKonec.EndShadow = 4
        Me.BKonec.FlatAppearance.BorderSize = 0
        Me.BKonec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BKonec.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BKonec.Image = My.Resources.Resources.konec03
        Me.BKonec.Location = New System.Drawing.Point(1207, 620)
        Me.BKonec.Name = "BKonec"
        Me.BKonec.NewBorderColor = System.Drawing.Color.Black
        Me.BKonec.NewBorderSize = 1
        Me.BKonec.Radius = 10
        Me.BKonec.Shadow = True
        Me.BKonec.Size = New System.Drawing.Size(116, 38)
        Me.BKonec.StartShadow = 0
        Me.BKonec.TabIndex = 31
        Me.BKonec.Text = "Konec"
        Me.BKonec.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BKonec.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BKonec.TopShadow = 0
        Me.BKonec.UseVisualStyleBackColor = False
        '
        'BNastav
        '
        Me.BNastav.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BNastav.BackColor = System.Drawing.Color.CornflowerBlue
        Me.BNastav.BottomShadow = 4
        Me.BNastav.EndShadow = 4
        Me.BNastav.FlatAppearance.BorderSize = 0
        Me.BNastav.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BNastav.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BNastav.Image = My.Resources.Resources.kolo04
        Me.BNastav.Location = New System.Drawing.Point(1207, 5)
        Me.BNastav.Name = "BNastav"
        Me.BNastav.NewBorderColor = System.Drawing.Color.Black
        Me.BNastav.NewBorderSize = 1
        Me.BNastav.Radius = 10
        Me.BNastav.Shadow = True
        Me.BNastav.Size = New System.Drawing.Size(116, 38)
        Me.BNastav.StartShadow = 0
        Me.BNastav.TabIndex = 28
        Me.BNastav.Text = "Nastaveni"
        Me.BNastav.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BNastav.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BNastav.TopShadow = 0
        Me.BNastav.UseVisualStyleBackColor = False
        '
        'Logo
        '
        Me.Logo.Image = My.Resources.Resources.logo_draralio_30x60pix
        Me.Logo.InitialImage = My.Resources.Resources.logo_draralio_30x60pix
        Me.Logo.Location = New System.Drawing.Point(16, 6)
        Me.Logo.Margin = New System.Windows.Forms.Padding(4)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(80, 37)
        Me.Logo.TabIndex = 10
        Me.Logo.TabStop = False
        '
        'Hlavni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(1341, 673)
        Me.Controls.Add(Me.BKonec)
        Me.Controls.Add(Me.BObjednej)
        Me.Controls.Add(Me.BLoadFile)
        Me.Controls.Add(Me.BNastav)
        Me.Controls.Add(Me.BNacti)
        Me.Controls.Add(Me.TBIntNote)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GVData)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ChLBDokl)
        Me.Controls.Add(Me.LPolozek)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Logo)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Hlavni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "draraLio Objednávky z pohybů v2.1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.GVData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OFD1 As OpenFileDialog
    Friend WithEvents Logo As PictureBox
    Friend WithEvents Label6 As Label
    Friend WithEvents LPolozek As Label
    Friend WithEvents ChLBDokl As CheckedListBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents DTDo As DateTimePicker
    Friend WithEvents DTOd As DateTimePicker
    Friend WithEvents ChBVse As CheckBox
    Friend WithEvents ChbOnly As CheckBox
    Friend WithEvents CHLBDod As CheckedListBox
    Friend WithEvents ChBObjMn As CheckBox
    Friend WithEvents GVData As DataGridView
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TBIntNote As TextBox
    Friend WithEvents CBSklad As PJControls.PJComboBox
    Friend WithEvents BDetail As PJControls.PJButton
    Friend WithEvents BNacti As PJControls.PJButton
    Friend WithEvents BNastav As PJControls.PJButton
    Friend WithEvents BLoadFile As PJControls.PJButton
    Friend WithEvents BObjednej As PJControls.PJButton
    Friend WithEvents BKonec As PJControls.PJButton
End Class
