Partial Class frmZenvaLio
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZenvaLio))
        Me.tbZenvaLio = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnIndexClear = New System.Windows.Forms.Button
        Me.btnIndexing = New System.Windows.Forms.Button
        Me.btnManup = New System.Windows.Forms.Button
        Me.btnLoadToKitaplar = New System.Windows.Forms.Button
        Me.btnLoadNewData = New System.Windows.Forms.Button
        Me.chkKuranCozumu = New System.Windows.Forms.CheckBox
        Me.chkLatin = New System.Windows.Forms.CheckBox
        Me.chkArabic = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.wbZenvaLio = New System.Windows.Forms.WebBrowser
        Me.trwZenvaLio = New System.Windows.Forms.TreeView
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.lstSearch = New System.Windows.Forms.ListBox
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rdbClosed = New System.Windows.Forms.RadioButton
        Me.rdbOpened = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkKuranCozumuArama = New System.Windows.Forms.CheckBox
        Me.chkLatinArama = New System.Windows.Forms.CheckBox
        Me.chkArabicArama = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkOnlyAllWords = New System.Windows.Forms.CheckBox
        Me.chkAllWords = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.wbZenvaLioArama = New System.Windows.Forms.WebBrowser
        Me.lblIcındeAra = New System.Windows.Forms.Label
        Me.txtSearchContent = New System.Windows.Forms.TextBox
        Me.btnSearchContent = New System.Windows.Forms.Button
        Me.rdbOnlyFinded = New System.Windows.Forms.RadioButton
        Me.rdbAllSigns = New System.Windows.Forms.RadioButton
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.lblSeparetor1 = New System.Windows.Forms.Label
        Me.lblSeparetor2 = New System.Windows.Forms.Label
        Me.trwZenvaLioArama = New System.Windows.Forms.TreeView
        Me.tmrChekXML = New System.Windows.Forms.Timer(Me.components)
        Me.tbZenvaLio.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbZenvaLio
        '
        Me.tbZenvaLio.AccessibleName = ""
        Me.tbZenvaLio.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbZenvaLio.Controls.Add(Me.TabPage1)
        Me.tbZenvaLio.Controls.Add(Me.TabPage2)
        Me.tbZenvaLio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbZenvaLio.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.tbZenvaLio.HotTrack = True
        Me.tbZenvaLio.ItemSize = New System.Drawing.Size(19, 33)
        Me.tbZenvaLio.Location = New System.Drawing.Point(0, 0)
        Me.tbZenvaLio.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbZenvaLio.Name = "tbZenvaLio"
        Me.tbZenvaLio.SelectedIndex = 0
        Me.tbZenvaLio.Size = New System.Drawing.Size(975, 641)
        Me.tbZenvaLio.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.trwZenvaLio)
        Me.TabPage1.Location = New System.Drawing.Point(4, 37)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage1.Size = New System.Drawing.Size(967, 600)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "KUR'ÂN-I KERÎM ÇÖZÜMÜ OKUMA"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnIndexClear)
        Me.GroupBox3.Controls.Add(Me.btnIndexing)
        Me.GroupBox3.Controls.Add(Me.btnManup)
        Me.GroupBox3.Controls.Add(Me.btnLoadToKitaplar)
        Me.GroupBox3.Controls.Add(Me.btnLoadNewData)
        Me.GroupBox3.Controls.Add(Me.chkKuranCozumu)
        Me.GroupBox3.Controls.Add(Me.chkLatin)
        Me.GroupBox3.Controls.Add(Me.chkArabic)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 1)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(203, 57)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Yazı Seçenekleri"
        '
        'btnIndexClear
        '
        Me.btnIndexClear.Enabled = False
        Me.btnIndexClear.Location = New System.Drawing.Point(142, 21)
        Me.btnIndexClear.Name = "btnIndexClear"
        Me.btnIndexClear.Size = New System.Drawing.Size(59, 36)
        Me.btnIndexClear.TabIndex = 22
        Me.btnIndexClear.Text = "IndexClear"
        Me.btnIndexClear.UseVisualStyleBackColor = True
        Me.btnIndexClear.Visible = False
        '
        'btnIndexing
        '
        Me.btnIndexing.Enabled = False
        Me.btnIndexing.Location = New System.Drawing.Point(88, 22)
        Me.btnIndexing.Name = "btnIndexing"
        Me.btnIndexing.Size = New System.Drawing.Size(53, 29)
        Me.btnIndexing.TabIndex = 20
        Me.btnIndexing.Text = "Index"
        Me.btnIndexing.UseVisualStyleBackColor = True
        Me.btnIndexing.Visible = False
        '
        'btnManup
        '
        Me.btnManup.Enabled = False
        Me.btnManup.Location = New System.Drawing.Point(0, 25)
        Me.btnManup.Name = "btnManup"
        Me.btnManup.Size = New System.Drawing.Size(86, 26)
        Me.btnManup.TabIndex = 21
        Me.btnManup.Text = "Manipulate"
        Me.btnManup.UseVisualStyleBackColor = True
        Me.btnManup.Visible = False
        '
        'btnLoadToKitaplar
        '
        Me.btnLoadToKitaplar.Enabled = False
        Me.btnLoadToKitaplar.Location = New System.Drawing.Point(115, -3)
        Me.btnLoadToKitaplar.Name = "btnLoadToKitaplar"
        Me.btnLoadToKitaplar.Size = New System.Drawing.Size(87, 23)
        Me.btnLoadToKitaplar.TabIndex = 5
        Me.btnLoadToKitaplar.Text = "LoadKitap"
        Me.btnLoadToKitaplar.UseVisualStyleBackColor = True
        Me.btnLoadToKitaplar.Visible = False
        '
        'btnLoadNewData
        '
        Me.btnLoadNewData.Enabled = False
        Me.btnLoadNewData.Location = New System.Drawing.Point(6, -3)
        Me.btnLoadNewData.Name = "btnLoadNewData"
        Me.btnLoadNewData.Size = New System.Drawing.Size(103, 23)
        Me.btnLoadNewData.TabIndex = 4
        Me.btnLoadNewData.Text = "LoadNewData"
        Me.btnLoadNewData.UseVisualStyleBackColor = True
        Me.btnLoadNewData.Visible = False
        '
        'chkKuranCozumu
        '
        Me.chkKuranCozumu.AutoSize = True
        Me.chkKuranCozumu.Checked = True
        Me.chkKuranCozumu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKuranCozumu.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkKuranCozumu.Location = New System.Drawing.Point(5, 36)
        Me.chkKuranCozumu.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkKuranCozumu.Name = "chkKuranCozumu"
        Me.chkKuranCozumu.Size = New System.Drawing.Size(175, 17)
        Me.chkKuranCozumu.TabIndex = 3
        Me.chkKuranCozumu.Text = "Kur'ân-ı Kerîm Çözümü"
        Me.chkKuranCozumu.UseVisualStyleBackColor = True
        '
        'chkLatin
        '
        Me.chkLatin.AutoSize = True
        Me.chkLatin.Checked = True
        Me.chkLatin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLatin.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkLatin.Location = New System.Drawing.Point(82, 18)
        Me.chkLatin.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkLatin.Name = "chkLatin"
        Me.chkLatin.Size = New System.Drawing.Size(120, 17)
        Me.chkLatin.TabIndex = 2
        Me.chkLatin.Text = "Latin Harflerle"
        Me.chkLatin.UseVisualStyleBackColor = True
        '
        'chkArabic
        '
        Me.chkArabic.AutoSize = True
        Me.chkArabic.Checked = True
        Me.chkArabic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkArabic.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkArabic.Location = New System.Drawing.Point(5, 18)
        Me.chkArabic.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkArabic.Name = "chkArabic"
        Me.chkArabic.Size = New System.Drawing.Size(72, 17)
        Me.chkArabic.TabIndex = 1
        Me.chkArabic.Text = "Arapça"
        Me.chkArabic.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.wbZenvaLio)
        Me.Panel1.Location = New System.Drawing.Point(212, -1)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(753, 598)
        Me.Panel1.TabIndex = 2
        '
        'wbZenvaLio
        '
        Me.wbZenvaLio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbZenvaLio.Location = New System.Drawing.Point(0, 0)
        Me.wbZenvaLio.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.wbZenvaLio.MinimumSize = New System.Drawing.Size(26, 22)
        Me.wbZenvaLio.Name = "wbZenvaLio"
        Me.wbZenvaLio.Size = New System.Drawing.Size(749, 594)
        Me.wbZenvaLio.TabIndex = 5
        '
        'trwZenvaLio
        '
        Me.trwZenvaLio.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.trwZenvaLio.Indent = 9
        Me.trwZenvaLio.Location = New System.Drawing.Point(4, 61)
        Me.trwZenvaLio.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.trwZenvaLio.Name = "trwZenvaLio"
        Me.trwZenvaLio.Size = New System.Drawing.Size(203, 535)
        Me.trwZenvaLio.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.lstSearch)
        Me.TabPage2.Controls.Add(Me.txtSearch)
        Me.TabPage2.Controls.Add(Me.btnSearch)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Controls.Add(Me.trwZenvaLioArama)
        Me.TabPage2.Location = New System.Drawing.Point(4, 37)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage2.Size = New System.Drawing.Size(967, 600)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "KUR'ÂN-I KERÎM ÇÖZÜMÜ ARAMA"
        '
        'lstSearch
        '
        Me.lstSearch.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lstSearch.FormattingEnabled = True
        Me.lstSearch.Location = New System.Drawing.Point(4, 118)
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.Size = New System.Drawing.Size(203, 186)
        Me.lstSearch.TabIndex = 19
        Me.lstSearch.Visible = False
        '
        'txtSearch
        '
        Me.txtSearch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSearch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtSearch.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.txtSearch.Location = New System.Drawing.Point(4, 96)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(162, 21)
        Me.txtSearch.TabIndex = 11
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(169, 95)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(38, 21)
        Me.btnSearch.TabIndex = 13
        Me.btnSearch.Text = "Ara"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdbClosed)
        Me.GroupBox4.Controls.Add(Me.rdbOpened)
        Me.GroupBox4.Location = New System.Drawing.Point(4, 59)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(203, 35)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Otomatik Tamamlama"
        '
        'rdbClosed
        '
        Me.rdbClosed.AutoSize = True
        Me.rdbClosed.Location = New System.Drawing.Point(98, 15)
        Me.rdbClosed.Name = "rdbClosed"
        Me.rdbClosed.Size = New System.Drawing.Size(65, 17)
        Me.rdbClosed.TabIndex = 10
        Me.rdbClosed.Text = "Kapalı"
        Me.rdbClosed.UseVisualStyleBackColor = True
        '
        'rdbOpened
        '
        Me.rdbOpened.AutoSize = True
        Me.rdbOpened.Checked = True
        Me.rdbOpened.Location = New System.Drawing.Point(39, 15)
        Me.rdbOpened.Name = "rdbOpened"
        Me.rdbOpened.Size = New System.Drawing.Size(53, 17)
        Me.rdbOpened.TabIndex = 9
        Me.rdbOpened.TabStop = True
        Me.rdbOpened.Text = "Açık"
        Me.rdbOpened.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkKuranCozumuArama)
        Me.GroupBox2.Controls.Add(Me.chkLatinArama)
        Me.GroupBox2.Controls.Add(Me.chkArabicArama)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(203, 57)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Yazı Seçenekleri"
        '
        'chkKuranCozumuArama
        '
        Me.chkKuranCozumuArama.AutoSize = True
        Me.chkKuranCozumuArama.Checked = True
        Me.chkKuranCozumuArama.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKuranCozumuArama.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkKuranCozumuArama.Location = New System.Drawing.Point(5, 36)
        Me.chkKuranCozumuArama.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkKuranCozumuArama.Name = "chkKuranCozumuArama"
        Me.chkKuranCozumuArama.Size = New System.Drawing.Size(175, 17)
        Me.chkKuranCozumuArama.TabIndex = 8
        Me.chkKuranCozumuArama.Text = "Kur'ân-ı Kerîm Çözümü"
        Me.chkKuranCozumuArama.UseVisualStyleBackColor = True
        '
        'chkLatinArama
        '
        Me.chkLatinArama.AutoSize = True
        Me.chkLatinArama.Checked = True
        Me.chkLatinArama.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLatinArama.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkLatinArama.Location = New System.Drawing.Point(82, 18)
        Me.chkLatinArama.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkLatinArama.Name = "chkLatinArama"
        Me.chkLatinArama.Size = New System.Drawing.Size(120, 17)
        Me.chkLatinArama.TabIndex = 7
        Me.chkLatinArama.Text = "Latin Harflerle"
        Me.chkLatinArama.UseVisualStyleBackColor = True
        '
        'chkArabicArama
        '
        Me.chkArabicArama.AutoSize = True
        Me.chkArabicArama.Checked = True
        Me.chkArabicArama.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkArabicArama.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkArabicArama.Location = New System.Drawing.Point(5, 18)
        Me.chkArabicArama.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkArabicArama.Name = "chkArabicArama"
        Me.chkArabicArama.Size = New System.Drawing.Size(72, 17)
        Me.chkArabicArama.TabIndex = 6
        Me.chkArabicArama.Text = "Arapça"
        Me.chkArabicArama.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkOnlyAllWords)
        Me.GroupBox1.Controls.Add(Me.chkAllWords)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 116)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(203, 55)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Arama Seçenekleri"
        '
        'chkOnlyAllWords
        '
        Me.chkOnlyAllWords.AutoSize = True
        Me.chkOnlyAllWords.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkOnlyAllWords.Location = New System.Drawing.Point(6, 19)
        Me.chkOnlyAllWords.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkOnlyAllWords.Name = "chkOnlyAllWords"
        Me.chkOnlyAllWords.Size = New System.Drawing.Size(145, 17)
        Me.chkOnlyAllWords.TabIndex = 14
        Me.chkOnlyAllWords.Text = "Yalnız Tüm Kelime"
        Me.chkOnlyAllWords.UseVisualStyleBackColor = True
        '
        'chkAllWords
        '
        Me.chkAllWords.AutoSize = True
        Me.chkAllWords.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkAllWords.Location = New System.Drawing.Point(6, 35)
        Me.chkAllWords.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkAllWords.Name = "chkAllWords"
        Me.chkAllWords.Size = New System.Drawing.Size(194, 17)
        Me.chkAllWords.TabIndex = 15
        Me.chkAllWords.Text = "Tümünü Birlikte İçerenler"
        Me.chkAllWords.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.lblIcındeAra)
        Me.Panel2.Controls.Add(Me.txtSearchContent)
        Me.Panel2.Controls.Add(Me.btnSearchContent)
        Me.Panel2.Controls.Add(Me.rdbOnlyFinded)
        Me.Panel2.Controls.Add(Me.rdbAllSigns)
        Me.Panel2.Controls.Add(Me.btnUp)
        Me.Panel2.Controls.Add(Me.btnDown)
        Me.Panel2.Controls.Add(Me.lblSeparetor1)
        Me.Panel2.Controls.Add(Me.lblSeparetor2)
        Me.Panel2.Location = New System.Drawing.Point(212, -1)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(753, 598)
        Me.Panel2.TabIndex = 10
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.wbZenvaLioArama)
        Me.Panel3.Location = New System.Drawing.Point(0, 30)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(749, 565)
        Me.Panel3.TabIndex = 27
        '
        'wbZenvaLioArama
        '
        Me.wbZenvaLioArama.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbZenvaLioArama.Location = New System.Drawing.Point(0, 0)
        Me.wbZenvaLioArama.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.wbZenvaLioArama.MinimumSize = New System.Drawing.Size(26, 22)
        Me.wbZenvaLioArama.Name = "wbZenvaLioArama"
        Me.wbZenvaLioArama.Size = New System.Drawing.Size(745, 561)
        Me.wbZenvaLioArama.TabIndex = 30
        '
        'lblIcındeAra
        '
        Me.lblIcındeAra.Location = New System.Drawing.Point(314, 8)
        Me.lblIcındeAra.Name = "lblIcındeAra"
        Me.lblIcındeAra.Size = New System.Drawing.Size(78, 16)
        Me.lblIcındeAra.TabIndex = 24
        Me.lblIcındeAra.Text = "İçinde Ara "
        '
        'txtSearchContent
        '
        Me.txtSearchContent.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSearchContent.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtSearchContent.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.txtSearchContent.Location = New System.Drawing.Point(392, 4)
        Me.txtSearchContent.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSearchContent.Name = "txtSearchContent"
        Me.txtSearchContent.Size = New System.Drawing.Size(162, 21)
        Me.txtSearchContent.TabIndex = 22
        '
        'btnSearchContent
        '
        Me.btnSearchContent.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnSearchContent.Location = New System.Drawing.Point(556, 3)
        Me.btnSearchContent.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSearchContent.Name = "btnSearchContent"
        Me.btnSearchContent.Size = New System.Drawing.Size(38, 21)
        Me.btnSearchContent.TabIndex = 23
        Me.btnSearchContent.Text = "Ara"
        Me.btnSearchContent.UseVisualStyleBackColor = True
        '
        'rdbOnlyFinded
        '
        Me.rdbOnlyFinded.AutoSize = True
        Me.rdbOnlyFinded.Location = New System.Drawing.Point(122, 5)
        Me.rdbOnlyFinded.Name = "rdbOnlyFinded"
        Me.rdbOnlyFinded.Size = New System.Drawing.Size(129, 17)
        Me.rdbOnlyFinded.TabIndex = 21
        Me.rdbOnlyFinded.Text = "Bulunan Ayetler"
        Me.rdbOnlyFinded.UseVisualStyleBackColor = True
        '
        'rdbAllSigns
        '
        Me.rdbAllSigns.AutoSize = True
        Me.rdbAllSigns.Checked = True
        Me.rdbAllSigns.Location = New System.Drawing.Point(6, 5)
        Me.rdbAllSigns.Name = "rdbAllSigns"
        Me.rdbAllSigns.Size = New System.Drawing.Size(105, 17)
        Me.rdbAllSigns.TabIndex = 20
        Me.rdbAllSigns.TabStop = True
        Me.rdbAllSigns.Text = "Tüm Ayetler"
        Me.rdbAllSigns.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(691, 3)
        Me.btnUp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(26, 24)
        Me.btnUp.TabIndex = 19
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(720, 3)
        Me.btnDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(26, 24)
        Me.btnDown.TabIndex = 18
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'lblSeparetor1
        '
        Me.lblSeparetor1.AutoSize = True
        Me.lblSeparetor1.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblSeparetor1.Location = New System.Drawing.Point(271, -5)
        Me.lblSeparetor1.Name = "lblSeparetor1"
        Me.lblSeparetor1.Size = New System.Drawing.Size(23, 33)
        Me.lblSeparetor1.TabIndex = 25
        Me.lblSeparetor1.Text = "|"
        '
        'lblSeparetor2
        '
        Me.lblSeparetor2.AutoSize = True
        Me.lblSeparetor2.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblSeparetor2.Location = New System.Drawing.Point(638, -5)
        Me.lblSeparetor2.Name = "lblSeparetor2"
        Me.lblSeparetor2.Size = New System.Drawing.Size(23, 33)
        Me.lblSeparetor2.TabIndex = 26
        Me.lblSeparetor2.Text = "|"
        '
        'trwZenvaLioArama
        '
        Me.trwZenvaLioArama.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.trwZenvaLioArama.Indent = 9
        Me.trwZenvaLioArama.Location = New System.Drawing.Point(4, 175)
        Me.trwZenvaLioArama.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.trwZenvaLioArama.Name = "trwZenvaLioArama"
        Me.trwZenvaLioArama.Size = New System.Drawing.Size(203, 421)
        Me.trwZenvaLioArama.TabIndex = 16
        '
        'tmrChekXML
        '
        Me.tmrChekXML.Enabled = True
        Me.tmrChekXML.Interval = 15000
        '
        'frmZenvaLio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(975, 641)
        Me.Controls.Add(Me.tbZenvaLio)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frmZenvaLio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Allâh İlminden Yansımalarla KUR'ÂN-I KERÎM ÇÖZÜMÜ - Kemal Yazıcıoğlu"
        Me.tbZenvaLio.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
