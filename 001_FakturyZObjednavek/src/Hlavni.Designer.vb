<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Hlavni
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Hlavni))
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog
        Me.GBObjednavky = New System.Windows.Forms.GroupBox
        Me.ChBDnes = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.DTDo = New System.Windows.Forms.DateTimePicker
        Me.DTOd = New System.Windows.Forms.DateTimePicker
        Me.BLoadObj = New System.Windows.Forms.Button
        Me.CHBVyridDo = New System.Windows.Forms.CheckBox
        Me.DTVyridDo = New System.Windows.Forms.DateTimePicker
        Me.BDetailObj = New System.Windows.Forms.Button
        Me.ChBVyrizene = New System.Windows.Forms.CheckBox
        Me.ChBVse = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.LPocPol = New System.Windows.Forms.Label
        Me.BExpFak = New System.Windows.Forms.Button
        Me.GVData = New System.Windows.Forms.DataGridView
        Me.Label4 = New System.Windows.Forms.Label
        Me.LPocFak = New System.Windows.Forms.Label
        Me.GBFiltr = New System.Windows.Forms.GroupBox
        Me.ChBPemanentDok = New System.Windows.Forms.CheckBox
        Me.ChBOnlyFakt = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RBZalFak = New System.Windows.Forms.RadioButton
        Me.RBProFak = New System.Windows.Forms.RadioButton
        Me.RBVydfak = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.TBIntNote = New System.Windows.Forms.TextBox
        Me.ChBIntCObjVS = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TBClenDphOss = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.ChBNotStavZas = New System.Windows.Forms.CheckBox
        Me.TBVPjcrImport = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.ChBNoRefresh = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.BViewObj = New System.Windows.Forms.Button
        Me.LLoadPoc = New System.Windows.Forms.Label
        Me.ChBPrint = New System.Windows.Forms.CheckBox
        Me.BAddPrint = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ChBIntCisObj = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TBTypObj = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TBDatObj = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TBCisObj = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TBItem = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TBOddel = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.TBDatumFormat = New System.Windows.Forms.TextBox
        Me.RBXml = New System.Windows.Forms.RadioButton
        Me.RBCsv = New System.Windows.Forms.RadioButton
        Me.BVybSou = New System.Windows.Forms.Button
        Me.TBVybSou = New System.Windows.Forms.TextBox
        Me.Logo = New System.Windows.Forms.PictureBox
        Me.BOk = New System.Windows.Forms.Button
        Me.BNastav = New System.Windows.Forms.Button
        Me.GBObjednavky.SuspendLayout()
        CType(Me.GVData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBFiltr.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OFD1
        '
        Me.OFD1.FileName = "OFD1"
        '
        'GBObjednavky
        '
        Me.GBObjednavky.Controls.Add(Me.ChBDnes)
        Me.GBObjednavky.Controls.Add(Me.Label2)
        Me.GBObjednavky.Controls.Add(Me.Label1)
        Me.GBObjednavky.Controls.Add(Me.DTDo)
        Me.GBObjednavky.Controls.Add(Me.DTOd)
        Me.GBObjednavky.Location = New System.Drawing.Point(355, 42)
        Me.GBObjednavky.Name = "GBObjednavky"
        Me.GBObjednavky.Size = New System.Drawing.Size(284, 64)
        Me.GBObjednavky.TabIndex = 11
        Me.GBObjednavky.TabStop = False
        Me.GBObjednavky.Text = "Parametry pro výběr objednávek"
        '
        'ChBDnes
        '
        Me.ChBDnes.AutoSize = True
        Me.ChBDnes.Location = New System.Drawing.Point(159, 16)
        Me.ChBDnes.Margin = New System.Windows.Forms.Padding(0)
        Me.ChBDnes.Name = "ChBDnes"
        Me.ChBDnes.Size = New System.Drawing.Size(51, 17)
        Me.ChBDnes.TabIndex = 16
        Me.ChBDnes.Text = "Dnes"
        Me.ChBDnes.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(140, 36)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "do"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(19, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "od"
        '
        'DTDo
        '
        Me.DTDo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTDo.Location = New System.Drawing.Point(159, 32)
        Me.DTDo.Margin = New System.Windows.Forms.Padding(0)
        Me.DTDo.Name = "DTDo"
        Me.DTDo.Size = New System.Drawing.Size(94, 20)
        Me.DTDo.TabIndex = 1
        '
        'DTOd
        '
        Me.DTOd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTOd.Location = New System.Drawing.Point(42, 32)
        Me.DTOd.Margin = New System.Windows.Forms.Padding(0)
        Me.DTOd.Name = "DTOd"
        Me.DTOd.Size = New System.Drawing.Size(91, 20)
        Me.DTOd.TabIndex = 0
        '
        'BLoadObj
        '
        Me.BLoadObj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BLoadObj.BackColor = System.Drawing.Color.GreenYellow
        Me.BLoadObj.Location = New System.Drawing.Point(1299, 51)
        Me.BLoadObj.Name = "BLoadObj"
        Me.BLoadObj.Size = New System.Drawing.Size(107, 23)
        Me.BLoadObj.TabIndex = 4
        Me.BLoadObj.Text = "Načíst objednávky"
        Me.BLoadObj.UseVisualStyleBackColor = False
        '
        'CHBVyridDo
        '
        Me.CHBVyridDo.AutoSize = True
        Me.CHBVyridDo.Location = New System.Drawing.Point(230, 13)
        Me.CHBVyridDo.Name = "CHBVyridDo"
        Me.CHBVyridDo.Size = New System.Drawing.Size(72, 17)
        Me.CHBVyridDo.TabIndex = 18
        Me.CHBVyridDo.Text = "Vyřídit do"
        Me.CHBVyridDo.UseVisualStyleBackColor = True
        '
        'DTVyridDo
        '
        Me.DTVyridDo.Checked = False
        Me.DTVyridDo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVyridDo.Location = New System.Drawing.Point(230, 32)
        Me.DTVyridDo.Name = "DTVyridDo"
        Me.DTVyridDo.Size = New System.Drawing.Size(94, 20)
        Me.DTVyridDo.TabIndex = 17
        '
        'BDetailObj
        '
        Me.BDetailObj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BDetailObj.BackColor = System.Drawing.SystemColors.Info
        Me.BDetailObj.Location = New System.Drawing.Point(1299, 79)
        Me.BDetailObj.Name = "BDetailObj"
        Me.BDetailObj.Size = New System.Drawing.Size(107, 23)
        Me.BDetailObj.TabIndex = 17
        Me.BDetailObj.Text = "Detail objednávky"
        Me.BDetailObj.UseVisualStyleBackColor = False
        '
        'ChBVyrizene
        '
        Me.ChBVyrizene.AutoSize = True
        Me.ChBVyrizene.Location = New System.Drawing.Point(27, 34)
        Me.ChBVyrizene.Margin = New System.Windows.Forms.Padding(0)
        Me.ChBVyrizene.MaximumSize = New System.Drawing.Size(100, 0)
        Me.ChBVyrizene.Name = "ChBVyrizene"
        Me.ChBVyrizene.Size = New System.Drawing.Size(96, 17)
        Me.ChBVyrizene.TabIndex = 15
        Me.ChBVyrizene.Text = "Ukaž vyřízené"
        Me.ChBVyrizene.UseVisualStyleBackColor = True
        '
        'ChBVse
        '
        Me.ChBVse.AutoSize = True
        Me.ChBVse.Location = New System.Drawing.Point(27, 15)
        Me.ChBVse.Margin = New System.Windows.Forms.Padding(0)
        Me.ChBVse.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ChBVse.Name = "ChBVse"
        Me.ChBVse.Size = New System.Drawing.Size(100, 17)
        Me.ChBVse.TabIndex = 12
        Me.ChBVse.Text = "Fakturovat vše"
        Me.ChBVse.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 544)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Položek:"
        '
        'LPocPol
        '
        Me.LPocPol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LPocPol.AutoSize = True
        Me.LPocPol.Location = New System.Drawing.Point(67, 544)
        Me.LPocPol.Margin = New System.Windows.Forms.Padding(0)
        Me.LPocPol.Name = "LPocPol"
        Me.LPocPol.Size = New System.Drawing.Size(47, 13)
        Me.LPocPol.TabIndex = 13
        Me.LPocPol.Text = "LPocPol"
        '
        'BExpFak
        '
        Me.BExpFak.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BExpFak.BackColor = System.Drawing.Color.GreenYellow
        Me.BExpFak.Location = New System.Drawing.Point(1299, 539)
        Me.BExpFak.Name = "BExpFak"
        Me.BExpFak.Size = New System.Drawing.Size(107, 23)
        Me.BExpFak.TabIndex = 14
        Me.BExpFak.Text = "Odeslat faktury"
        Me.BExpFak.UseVisualStyleBackColor = False
        '
        'GVData
        '
        Me.GVData.AllowUserToAddRows = False
        Me.GVData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.GVData.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GVData.ColumnHeadersHeight = 20
        Me.GVData.Location = New System.Drawing.Point(12, 257)
        Me.GVData.Name = "GVData"
        Me.GVData.Size = New System.Drawing.Size(1400, 276)
        Me.GVData.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(140, 544)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Počet objednávek k fakturaci:"
        '
        'LPocFak
        '
        Me.LPocFak.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LPocFak.AutoSize = True
        Me.LPocFak.Location = New System.Drawing.Point(290, 544)
        Me.LPocFak.Margin = New System.Windows.Forms.Padding(0)
        Me.LPocFak.Name = "LPocFak"
        Me.LPocFak.Size = New System.Drawing.Size(50, 13)
        Me.LPocFak.TabIndex = 17
        Me.LPocFak.Text = "LPocFak"
        '
        'GBFiltr
        '
        Me.GBFiltr.Controls.Add(Me.ChBPemanentDok)
        Me.GBFiltr.Controls.Add(Me.ChBOnlyFakt)
        Me.GBFiltr.Controls.Add(Me.CHBVyridDo)
        Me.GBFiltr.Controls.Add(Me.ChBVse)
        Me.GBFiltr.Controls.Add(Me.DTVyridDo)
        Me.GBFiltr.Controls.Add(Me.ChBVyrizene)
        Me.GBFiltr.Location = New System.Drawing.Point(12, 42)
        Me.GBFiltr.Name = "GBFiltr"
        Me.GBFiltr.Size = New System.Drawing.Size(337, 64)
        Me.GBFiltr.TabIndex = 18
        Me.GBFiltr.TabStop = False
        Me.GBFiltr.Text = "Filtr zobrazení"
        '
        'ChBPemanentDok
        '
        Me.ChBPemanentDok.AutoSize = True
        Me.ChBPemanentDok.Location = New System.Drawing.Point(127, 34)
        Me.ChBPemanentDok.Margin = New System.Windows.Forms.Padding(0)
        Me.ChBPemanentDok.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ChBPemanentDok.Name = "ChBPemanentDok"
        Me.ChBPemanentDok.Size = New System.Drawing.Size(100, 17)
        Me.ChBPemanentDok.TabIndex = 20
        Me.ChBPemanentDok.Text = "Trvalý doklad"
        Me.ChBPemanentDok.UseVisualStyleBackColor = True
        '
        'ChBOnlyFakt
        '
        Me.ChBOnlyFakt.AutoSize = True
        Me.ChBOnlyFakt.Location = New System.Drawing.Point(127, 15)
        Me.ChBOnlyFakt.Margin = New System.Windows.Forms.Padding(0)
        Me.ChBOnlyFakt.MinimumSize = New System.Drawing.Size(100, 0)
        Me.ChBOnlyFakt.Name = "ChBOnlyFakt"
        Me.ChBOnlyFakt.Size = New System.Drawing.Size(100, 17)
        Me.ChBOnlyFakt.TabIndex = 19
        Me.ChBOnlyFakt.Text = "Jen fakturovat"
        Me.ChBOnlyFakt.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.RBZalFak)
        Me.GroupBox1.Controls.Add(Me.RBProFak)
        Me.GroupBox1.Controls.Add(Me.RBVydfak)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 112)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1400, 45)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Zvolte typ dokladu, který se má z objednávek vytvořit"
        '
        'RBZalFak
        '
        Me.RBZalFak.AutoSize = True
        Me.RBZalFak.Location = New System.Drawing.Point(242, 19)
        Me.RBZalFak.MinimumSize = New System.Drawing.Size(110, 0)
        Me.RBZalFak.Name = "RBZalFak"
        Me.RBZalFak.Size = New System.Drawing.Size(110, 17)
        Me.RBZalFak.TabIndex = 2
        Me.RBZalFak.Text = "Zálohové faktury"
        Me.RBZalFak.UseVisualStyleBackColor = True
        '
        'RBProFak
        '
        Me.RBProFak.AutoSize = True
        Me.RBProFak.Location = New System.Drawing.Point(126, 19)
        Me.RBProFak.MinimumSize = New System.Drawing.Size(110, 0)
        Me.RBProFak.Name = "RBProFak"
        Me.RBProFak.Size = New System.Drawing.Size(110, 17)
        Me.RBProFak.TabIndex = 1
        Me.RBProFak.Text = "Proforma faktury"
        Me.RBProFak.UseVisualStyleBackColor = True
        '
        'RBVydfak
        '
        Me.RBVydfak.AutoSize = True
        Me.RBVydfak.Checked = True
        Me.RBVydfak.Location = New System.Drawing.Point(10, 19)
        Me.RBVydfak.MinimumSize = New System.Drawing.Size(110, 0)
        Me.RBVydfak.Name = "RBVydfak"
        Me.RBVydfak.Size = New System.Drawing.Size(110, 17)
        Me.RBVydfak.TabIndex = 0
        Me.RBVydfak.TabStop = True
        Me.RBVydfak.Text = "Vydané faktury"
        Me.RBVydfak.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 573)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Interní poznámka"
        '
        'TBIntNote
        '
        Me.TBIntNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBIntNote.Location = New System.Drawing.Point(115, 570)
        Me.TBIntNote.Name = "TBIntNote"
        Me.TBIntNote.Size = New System.Drawing.Size(1178, 20)
        Me.TBIntNote.TabIndex = 21
        '
        'ChBIntCObjVS
        '
        Me.ChBIntCObjVS.AutoSize = True
        Me.ChBIntCObjVS.Location = New System.Drawing.Point(6, 15)
        Me.ChBIntCObjVS.MinimumSize = New System.Drawing.Size(200, 0)
        Me.ChBIntCObjVS.Name = "ChBIntCObjVS"
        Me.ChBIntCObjVS.Size = New System.Drawing.Size(200, 17)
        Me.ChBIntCObjVS.TabIndex = 17
        Me.ChBIntCObjVS.Text = "Int. číslo objednávky do VS"
        Me.ChBIntCObjVS.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TBClenDphOss)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.ChBNotStavZas)
        Me.GroupBox2.Controls.Add(Me.TBVPjcrImport)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.ChBNoRefresh)
        Me.GroupBox2.Controls.Add(Me.ChBIntCObjVS)
        Me.GroupBox2.Location = New System.Drawing.Point(645, 42)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(648, 64)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ostatní nastavení"
        '
        'TBClenDphOss
        '
        Me.TBClenDphOss.Location = New System.Drawing.Point(107, 32)
        Me.TBClenDphOss.Name = "TBClenDphOss"
        Me.TBClenDphOss.Size = New System.Drawing.Size(99, 20)
        Me.TBClenDphOss.TabIndex = 23
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 36)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 13)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "Členění DPH OSS"
        '
        'ChBNotStavZas
        '
        Me.ChBNotStavZas.AutoSize = True
        Me.ChBNotStavZas.Location = New System.Drawing.Point(212, 34)
        Me.ChBNotStavZas.MinimumSize = New System.Drawing.Size(200, 0)
        Me.ChBNotStavZas.Name = "ChBNotStavZas"
        Me.ChBNotStavZas.Size = New System.Drawing.Size(200, 17)
        Me.ChBNotStavZas.TabIndex = 21
        Me.ChBNotStavZas.Text = "Nenačítat aktuální stavy zásob "
        Me.ChBNotStavZas.UseVisualStyleBackColor = True
        '
        'TBVPjcrImport
        '
        Me.TBVPjcrImport.Location = New System.Drawing.Point(418, 32)
        Me.TBVPjcrImport.Name = "TBVPjcrImport"
        Me.TBVPjcrImport.Size = New System.Drawing.Size(204, 20)
        Me.TBVPjcrImport.TabIndex = 20
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(418, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(204, 13)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Volitelný parametr identifikace draraLio importu"
        '
        'ChBNoRefresh
        '
        Me.ChBNoRefresh.AutoSize = True
        Me.ChBNoRefresh.Location = New System.Drawing.Point(212, 15)
        Me.ChBNoRefresh.MinimumSize = New System.Drawing.Size(200, 0)
        Me.ChBNoRefresh.Name = "ChBNoRefresh"
        Me.ChBNoRefresh.Size = New System.Drawing.Size(200, 17)
        Me.ChBNoRefresh.TabIndex = 18
        Me.ChBNoRefresh.Text = "Po odeslání neobnovit objednávky"
        Me.ChBNoRefresh.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(153, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Soubor objednávek k fakturaci"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.BViewObj)
        Me.GroupBox3.Controls.Add(Me.LLoadPoc)
        Me.GroupBox3.Controls.Add(Me.ChBPrint)
        Me.GroupBox3.Controls.Add(Me.BAddPrint)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.BVybSou)
        Me.GroupBox3.Controls.Add(Me.TBVybSou)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 163)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1400, 88)
        Me.GroupBox3.TabIndex = 23
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Automatická fakturace"
        '
        'BViewObj
        '
        Me.BViewObj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BViewObj.Location = New System.Drawing.Point(1313, 11)
        Me.BViewObj.Name = "BViewObj"
        Me.BViewObj.Size = New System.Drawing.Size(75, 23)
        Me.BViewObj.TabIndex = 30
        Me.BViewObj.Text = "Ukázat"
        Me.BViewObj.UseVisualStyleBackColor = True
        '
        'LLoadPoc
        '
        Me.LLoadPoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LLoadPoc.AutoSize = True
        Me.LLoadPoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LLoadPoc.Location = New System.Drawing.Point(1140, 16)
        Me.LLoadPoc.Name = "LLoadPoc"
        Me.LLoadPoc.Size = New System.Drawing.Size(55, 13)
        Me.LLoadPoc.TabIndex = 29
        Me.LLoadPoc.Text = "Načteno"
        Me.LLoadPoc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ChBPrint
        '
        Me.ChBPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChBPrint.AutoSize = True
        Me.ChBPrint.Location = New System.Drawing.Point(882, 14)
        Me.ChBPrint.Name = "ChBPrint"
        Me.ChBPrint.Size = New System.Drawing.Size(139, 17)
        Me.ChBPrint.TabIndex = 18
        Me.ChBPrint.Text = "Po vytvoření vytisknout"
        Me.ChBPrint.UseVisualStyleBackColor = True
        '
        'BAddPrint
        '
        Me.BAddPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BAddPrint.Location = New System.Drawing.Point(1027, 11)
        Me.BAddPrint.Name = "BAddPrint"
        Me.BAddPrint.Size = New System.Drawing.Size(107, 23)
        Me.BAddPrint.TabIndex = 28
        Me.BAddPrint.Text = "Přidat sestavu"
        Me.BAddPrint.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.ChBIntCisObj)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.TBTypObj)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.TBDatObj)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.TBCisObj)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.TBItem)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.TBOddel)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.TBDatumFormat)
        Me.GroupBox4.Controls.Add(Me.RBXml)
        Me.GroupBox4.Controls.Add(Me.RBCsv)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 32)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(1384, 41)
        Me.GroupBox4.TabIndex = 25
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Typ souboru"
        '
        'ChBIntCisObj
        '
        Me.ChBIntCisObj.AutoSize = True
        Me.ChBIntCisObj.Location = New System.Drawing.Point(943, 15)
        Me.ChBIntCisObj.Name = "ChBIntCisObj"
        Me.ChBIntCisObj.Size = New System.Drawing.Size(100, 17)
        Me.ChBIntCisObj.TabIndex = 52
        Me.ChBIntCisObj.Text = "Intení číslo obj."
        Me.ChBIntCisObj.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(267, 16)
        Me.Label13.MinimumSize = New System.Drawing.Size(60, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "položka"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TBTypObj
        '
        Me.TBTypObj.Location = New System.Drawing.Point(837, 13)
        Me.TBTypObj.Margin = New System.Windows.Forms.Padding(0, 3, 6, 3)
        Me.TBTypObj.Name = "TBTypObj"
        Me.TBTypObj.Size = New System.Drawing.Size(97, 20)
        Me.TBTypObj.TabIndex = 50
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(774, 16)
        Me.Label12.MinimumSize = New System.Drawing.Size(60, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 49
        Me.Label12.Text = "typ obj."
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TBDatObj
        '
        Me.TBDatObj.Location = New System.Drawing.Point(668, 13)
        Me.TBDatObj.Margin = New System.Windows.Forms.Padding(0, 3, 6, 3)
        Me.TBDatObj.Name = "TBDatObj"
        Me.TBDatObj.Size = New System.Drawing.Size(97, 20)
        Me.TBDatObj.TabIndex = 48
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(605, 16)
        Me.Label11.MinimumSize = New System.Drawing.Size(60, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 13)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "datum obj."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TBCisObj
        '
        Me.TBCisObj.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TBCisObj.Location = New System.Drawing.Point(499, 13)
        Me.TBCisObj.Margin = New System.Windows.Forms.Padding(0, 3, 6, 3)
        Me.TBCisObj.Name = "TBCisObj"
        Me.TBCisObj.Size = New System.Drawing.Size(97, 20)
        Me.TBCisObj.TabIndex = 46
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(436, 16)
        Me.Label10.MinimumSize = New System.Drawing.Size(60, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 45
        Me.Label10.Text = "číslo obj."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TBItem
        '
        Me.TBItem.Location = New System.Drawing.Point(330, 13)
        Me.TBItem.Margin = New System.Windows.Forms.Padding(0, 3, 6, 3)
        Me.TBItem.Name = "TBItem"
        Me.TBItem.Size = New System.Drawing.Size(97, 20)
        Me.TBItem.TabIndex = 44
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label8.Location = New System.Drawing.Point(203, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 13)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "Elementy"
        '
        'TBOddel
        '
        Me.TBOddel.Location = New System.Drawing.Point(112, 13)
        Me.TBOddel.Margin = New System.Windows.Forms.Padding(0, 3, 6, 3)
        Me.TBOddel.Name = "TBOddel"
        Me.TBOddel.Size = New System.Drawing.Size(29, 20)
        Me.TBOddel.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(1083, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(194, 13)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "Formát datumu (D-den, M-měsíc, R-rok)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(52, 16)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "oddělovač"
        '
        'TBDatumFormat
        '
        Me.TBDatumFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBDatumFormat.Location = New System.Drawing.Point(1277, 13)
        Me.TBDatumFormat.Name = "TBDatumFormat"
        Me.TBDatumFormat.Size = New System.Drawing.Size(101, 20)
        Me.TBDatumFormat.TabIndex = 41
        '
        'RBXml
        '
        Me.RBXml.AutoSize = True
        Me.RBXml.Location = New System.Drawing.Point(150, 14)
        Me.RBXml.Name = "RBXml"
        Me.RBXml.Size = New System.Drawing.Size(47, 17)
        Me.RBXml.TabIndex = 1
        Me.RBXml.Text = "XML"
        Me.RBXml.UseVisualStyleBackColor = True
        '
        'RBCsv
        '
        Me.RBCsv.AutoSize = True
        Me.RBCsv.Checked = True
        Me.RBCsv.Location = New System.Drawing.Point(6, 14)
        Me.RBCsv.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.RBCsv.Name = "RBCsv"
        Me.RBCsv.Size = New System.Drawing.Size(46, 17)
        Me.RBCsv.TabIndex = 0
        Me.RBCsv.TabStop = True
        Me.RBCsv.Text = "CSV"
        Me.RBCsv.UseVisualStyleBackColor = True
        '
        'BVybSou
        '
        Me.BVybSou.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BVybSou.BackColor = System.Drawing.Color.GreenYellow
        Me.BVybSou.Location = New System.Drawing.Point(769, 11)
        Me.BVybSou.Name = "BVybSou"
        Me.BVybSou.Size = New System.Drawing.Size(107, 23)
        Me.BVybSou.TabIndex = 24
        Me.BVybSou.Text = "Vybrat soubor"
        Me.BVybSou.UseVisualStyleBackColor = False
        '
        'TBVybSou
        '
        Me.TBVybSou.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBVybSou.BackColor = System.Drawing.SystemColors.Window
        Me.TBVybSou.Location = New System.Drawing.Point(172, 12)
        Me.TBVybSou.Name = "TBVybSou"
        Me.TBVybSou.Size = New System.Drawing.Size(591, 20)
        Me.TBVybSou.TabIndex = 19
        '
        'Logo
        '
        Me.Logo.Image = My.Resources.Resources.logo_draralio_30x60pix
        Me.Logo.Location = New System.Drawing.Point(12, 5)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(60, 30)
        Me.Logo.TabIndex = 10
        Me.Logo.TabStop = False
        '
        'BOk
        '
        Me.BOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BOk.BackColor = System.Drawing.Color.PeachPuff
        Me.BOk.Image = My.Resources.Resources.konec02
        Me.BOk.Location = New System.Drawing.Point(1299, 568)
        Me.BOk.Name = "BOk"
        Me.BOk.Size = New System.Drawing.Size(107, 23)
        Me.BOk.TabIndex = 9
        Me.BOk.Text = "Konec"
        Me.BOk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BOk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BOk.UseVisualStyleBackColor = False
        '
        'BNastav
        '
        Me.BNastav.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BNastav.Image = CType(resources.GetObject("BNastav.Image"), System.Drawing.Image)
        Me.BNastav.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.BNastav.Location = New System.Drawing.Point(1299, 12)
        Me.BNastav.Name = "BNastav"
        Me.BNastav.Size = New System.Drawing.Size(107, 23)
        Me.BNastav.TabIndex = 0
        Me.BNastav.Text = "Nastavení"
        Me.BNastav.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BNastav.UseVisualStyleBackColor = True
        '
        'Hlavni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(1424, 598)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.BDetailObj)
        Me.Controls.Add(Me.TBIntNote)
        Me.Controls.Add(Me.BLoadObj)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GBFiltr)
        Me.Controls.Add(Me.LPocFak)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GVData)
        Me.Controls.Add(Me.BExpFak)
        Me.Controls.Add(Me.LPocPol)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GBObjednavky)
        Me.Controls.Add(Me.Logo)
        Me.Controls.Add(Me.BOk)
        Me.Controls.Add(Me.BNastav)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Hlavni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "draraLio Faktury z objednávek v3.3"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GBObjednavky.ResumeLayout(False)
        Me.GBObjednavky.PerformLayout()
        CType(Me.GVData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBFiltr.ResumeLayout(False)
        Me.GBFiltr.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#Region "promenne pro Form"

    ''vseobecne nastaveni
    Friend WithEvents BNastav As System.Windows.Forms.Button
    Friend WithEvents OFD1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BOk As System.Windows.Forms.Button
    Friend WithEvents Logo As System.Windows.Forms.PictureBox
    Friend WithEvents GBObjednavky As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DTDo As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTOd As System.Windows.Forms.DateTimePicker
    Friend WithEvents BLoadObj As System.Windows.Forms.Button
    Friend WithEvents ChBVse As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LPocPol As System.Windows.Forms.Label
    Friend WithEvents BExpFak As System.Windows.Forms.Button
    Friend WithEvents ChBVyrizene As System.Windows.Forms.CheckBox
    Friend WithEvents BDetailObj As System.Windows.Forms.Button
    Friend WithEvents GVData As System.Windows.Forms.DataGridView
    Friend WithEvents ChBDnes As System.Windows.Forms.CheckBox
    Friend WithEvents CHBVyridDo As System.Windows.Forms.CheckBox
    Friend WithEvents DTVyridDo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LPocFak As System.Windows.Forms.Label
    Friend WithEvents GBFiltr As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBVydfak As System.Windows.Forms.RadioButton
    Friend WithEvents RBZalFak As System.Windows.Forms.RadioButton
    Friend WithEvents RBProFak As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TBIntNote As System.Windows.Forms.TextBox
    Friend WithEvents ChBIntCObjVS As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RBXml As System.Windows.Forms.RadioButton
    Friend WithEvents RBCsv As System.Windows.Forms.RadioButton
    Friend WithEvents BVybSou As System.Windows.Forms.Button
    Friend WithEvents TBVybSou As System.Windows.Forms.TextBox
    Friend WithEvents TBOddel As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TBTypObj As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TBDatObj As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TBCisObj As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TBItem As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TBDatumFormat As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ChBPrint As System.Windows.Forms.CheckBox
    Friend WithEvents BAddPrint As System.Windows.Forms.Button
    Friend WithEvents LLoadPoc As System.Windows.Forms.Label
    Friend WithEvents BViewObj As System.Windows.Forms.Button
    Friend WithEvents ChBIntCisObj As System.Windows.Forms.CheckBox
    Friend WithEvents ChBOnlyFakt As System.Windows.Forms.CheckBox
    Friend WithEvents ChBNoRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents TBVPjcrImport As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ChBNotStavZas As System.Windows.Forms.CheckBox
    Friend WithEvents TBClenDphOss As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ChBPemanentDok As System.Windows.Forms.CheckBox

#End Region

End Class
