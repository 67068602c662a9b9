<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaisieAppro
    Inherits Solsys.slBase.frmBaseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaisieAppro))
        Me.fgLignesBon = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.UcModeRetrocession1 = New Solsys.slCommun.ucModeRetrocession()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblMagList = New System.Windows.Forms.Label()
        Me.fgColisList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgColisDetail = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cbFourn = New System.Windows.Forms.ComboBox()
        Me.tbModel = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkAllSCat = New System.Windows.Forms.CheckBox()
        Me.chkAllCat = New System.Windows.Forms.CheckBox()
        Me.cbSCat = New System.Windows.Forms.ComboBox()
        Me.cbCat = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.gbColisDesc = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFournArt = New System.Windows.Forms.Label()
        Me.lblCatT = New System.Windows.Forms.Label()
        Me.lblFournArtT = New System.Windows.Forms.Label()
        Me.lblSCatT = New System.Windows.Forms.Label()
        Me.lblSCat = New System.Windows.Forms.Label()
        Me.lblCat = New System.Windows.Forms.Label()
        Me.btAddCodeToBon = New System.Windows.Forms.Button()
        Me.rtbError = New System.Windows.Forms.RichTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpDate = New C1.Win.C1Input.C1DateEdit()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.btDeleteLine = New System.Windows.Forms.Button()
        Me.btCheckQtt = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer()
        Me.cbTransporteur = New System.Windows.Forms.ComboBox()
        Me.lblTransport = New System.Windows.Forms.Label()
        CType(Me.fgLignesBon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.fgColisList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgColisDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.gbColisDesc.SuspendLayout()
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fgLignesBon
        '
        Me.fgLignesBon.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgLignesBon.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgLignesBon.ColumnInfo = resources.GetString("fgLignesBon.ColumnInfo")
        Me.fgLignesBon.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.fgLignesBon.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgLignesBon.Location = New System.Drawing.Point(605, 142)
        Me.fgLignesBon.Name = "fgLignesBon"
        Me.fgLignesBon.Rows.Count = 5
        Me.fgLignesBon.Rows.DefaultSize = 17
        Me.fgLignesBon.Rows.Fixed = 3
        Me.fgLignesBon.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgLignesBon.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgLignesBon.Size = New System.Drawing.Size(390, 285)
        Me.fgLignesBon.StyleInfo = resources.GetString("fgLignesBon.StyleInfo")
        Me.fgLignesBon.TabIndex = 17
        '
        'UcModeRetrocession1
        '
        Me.UcModeRetrocession1.Location = New System.Drawing.Point(6, 19)
        Me.UcModeRetrocession1.ModeUtilisation = Solsys.slCommun.ucModeRetrocession.ModeUtilisationRetro.REC_ENTETE
        Me.UcModeRetrocession1.Name = "UcModeRetrocession1"
        Me.UcModeRetrocession1.SelectedTypeRetro = Solsys.slBase.TypeRetro.POUR_CENT_DIRECT
        Me.UcModeRetrocession1.Size = New System.Drawing.Size(382, 50)
        Me.UcModeRetrocession1.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.UcModeRetrocession1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(397, 75)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options de rétrocession"
        '
        'lblMagList
        '
        Me.lblMagList.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMagList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMagList.ForeColor = System.Drawing.Color.Blue
        Me.lblMagList.Location = New System.Drawing.Point(0, 0)
        Me.lblMagList.Name = "lblMagList"
        Me.lblMagList.Padding = New System.Windows.Forms.Padding(6, 4, 0, 0)
        Me.lblMagList.Size = New System.Drawing.Size(1007, 36)
        Me.lblMagList.TabIndex = 21
        Me.lblMagList.Text = "Liste des magasins" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2em ligne"
        '
        'fgColisList
        '
        Me.fgColisList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgColisList.AllowEditing = False
        Me.fgColisList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgColisList.ColumnInfo = resources.GetString("fgColisList.ColumnInfo")
        Me.fgColisList.ExtendLastCol = True
        Me.fgColisList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgColisList.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgColisList.Location = New System.Drawing.Point(0, 142)
        Me.fgColisList.Name = "fgColisList"
        Me.fgColisList.Rows.Count = 29
        Me.fgColisList.Rows.DefaultSize = 17
        Me.fgColisList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgColisList.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgColisList.Size = New System.Drawing.Size(321, 285)
        Me.fgColisList.StyleInfo = resources.GetString("fgColisList.StyleInfo")
        Me.fgColisList.TabIndex = 22
        '
        'fgColisDetail
        '
        Me.fgColisDetail.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgColisDetail.AllowEditing = False
        Me.fgColisDetail.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgColisDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fgColisDetail.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgColisDetail.ColumnInfo = resources.GetString("fgColisDetail.ColumnInfo")
        Me.fgColisDetail.ExtendLastCol = True
        Me.fgColisDetail.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgColisDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgColisDetail.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgColisDetail.Location = New System.Drawing.Point(6, 107)
        Me.fgColisDetail.Name = "fgColisDetail"
        Me.fgColisDetail.Rows.Count = 29
        Me.fgColisDetail.Rows.DefaultSize = 17
        Me.fgColisDetail.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgColisDetail.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgColisDetail.Size = New System.Drawing.Size(211, 171)
        Me.fgColisDetail.StyleInfo = resources.GetString("fgColisDetail.StyleInfo")
        Me.fgColisDetail.TabIndex = 23
        '
        'cbFourn
        '
        Me.cbFourn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFourn.FormattingEnabled = True
        Me.cbFourn.Location = New System.Drawing.Point(76, 13)
        Me.cbFourn.Name = "cbFourn"
        Me.cbFourn.Size = New System.Drawing.Size(108, 21)
        Me.cbFourn.TabIndex = 24
        '
        'tbModel
        '
        Me.tbModel.Location = New System.Drawing.Point(76, 40)
        Me.tbModel.Name = "tbModel"
        Me.tbModel.Size = New System.Drawing.Size(108, 20)
        Me.tbModel.TabIndex = 25
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Fournisseur"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Modèle"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.chkAllSCat)
        Me.GroupBox2.Controls.Add(Me.chkAllCat)
        Me.GroupBox2.Controls.Add(Me.cbSCat)
        Me.GroupBox2.Controls.Add(Me.cbCat)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cbFourn)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.tbModel)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 429)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(552, 71)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Filtrage"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(196, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Sous catég."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(196, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Catégorie"
        '
        'chkAllSCat
        '
        Me.chkAllSCat.AutoSize = True
        Me.chkAllSCat.Location = New System.Drawing.Point(412, 42)
        Me.chkAllSCat.Name = "chkAllSCat"
        Me.chkAllSCat.Size = New System.Drawing.Size(59, 17)
        Me.chkAllSCat.TabIndex = 31
        Me.chkAllSCat.Text = "Toutes"
        Me.chkAllSCat.UseVisualStyleBackColor = True
        '
        'chkAllCat
        '
        Me.chkAllCat.AutoSize = True
        Me.chkAllCat.Checked = True
        Me.chkAllCat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllCat.Location = New System.Drawing.Point(412, 15)
        Me.chkAllCat.Name = "chkAllCat"
        Me.chkAllCat.Size = New System.Drawing.Size(59, 17)
        Me.chkAllCat.TabIndex = 30
        Me.chkAllCat.Text = "Toutes"
        Me.chkAllCat.UseVisualStyleBackColor = True
        '
        'cbSCat
        '
        Me.cbSCat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSCat.FormattingEnabled = True
        Me.cbSCat.Location = New System.Drawing.Point(263, 40)
        Me.cbSCat.Name = "cbSCat"
        Me.cbSCat.Size = New System.Drawing.Size(143, 21)
        Me.cbSCat.TabIndex = 29
        '
        'cbCat
        '
        Me.cbCat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCat.FormattingEnabled = True
        Me.cbCat.Location = New System.Drawing.Point(263, 13)
        Me.cbCat.Name = "cbCat"
        Me.cbCat.Size = New System.Drawing.Size(143, 21)
        Me.cbCat.TabIndex = 28
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 16)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Liste des codes colis"
        '
        'gbColisDesc
        '
        Me.gbColisDesc.Controls.Add(Me.Label1)
        Me.gbColisDesc.Controls.Add(Me.lblFournArt)
        Me.gbColisDesc.Controls.Add(Me.lblCatT)
        Me.gbColisDesc.Controls.Add(Me.lblFournArtT)
        Me.gbColisDesc.Controls.Add(Me.lblSCatT)
        Me.gbColisDesc.Controls.Add(Me.lblSCat)
        Me.gbColisDesc.Controls.Add(Me.lblCat)
        Me.gbColisDesc.Controls.Add(Me.fgColisDetail)
        Me.gbColisDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbColisDesc.ForeColor = System.Drawing.Color.Blue
        Me.gbColisDesc.Location = New System.Drawing.Point(327, 142)
        Me.gbColisDesc.Name = "gbColisDesc"
        Me.gbColisDesc.Size = New System.Drawing.Size(225, 285)
        Me.gbColisDesc.TabIndex = 30
        Me.gbColisDesc.TabStop = False
        Me.gbColisDesc.Text = "Description colis"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 108
        Me.Label1.Text = "Composition:"
        '
        'lblFournArt
        '
        Me.lblFournArt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFournArt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFournArt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFournArt.Location = New System.Drawing.Point(6, 16)
        Me.lblFournArt.Name = "lblFournArt"
        Me.lblFournArt.Size = New System.Drawing.Size(80, 16)
        Me.lblFournArt.TabIndex = 106
        Me.lblFournArt.Text = "Fournisseur:"
        '
        'lblCatT
        '
        Me.lblCatT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCatT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCatT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCatT.Location = New System.Drawing.Point(86, 40)
        Me.lblCatT.Name = "lblCatT"
        Me.lblCatT.Size = New System.Drawing.Size(131, 16)
        Me.lblCatT.TabIndex = 104
        '
        'lblFournArtT
        '
        Me.lblFournArtT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFournArtT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFournArtT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFournArtT.Location = New System.Drawing.Point(86, 16)
        Me.lblFournArtT.Name = "lblFournArtT"
        Me.lblFournArtT.Size = New System.Drawing.Size(131, 16)
        Me.lblFournArtT.TabIndex = 107
        '
        'lblSCatT
        '
        Me.lblSCatT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSCatT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCatT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSCatT.Location = New System.Drawing.Point(86, 64)
        Me.lblSCatT.Name = "lblSCatT"
        Me.lblSCatT.Size = New System.Drawing.Size(131, 16)
        Me.lblSCatT.TabIndex = 105
        '
        'lblSCat
        '
        Me.lblSCat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSCat.Location = New System.Drawing.Point(6, 64)
        Me.lblSCat.Name = "lblSCat"
        Me.lblSCat.Size = New System.Drawing.Size(80, 16)
        Me.lblSCat.TabIndex = 103
        Me.lblSCat.Text = "Sous catég.:"
        '
        'lblCat
        '
        Me.lblCat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCat.Location = New System.Drawing.Point(6, 40)
        Me.lblCat.Name = "lblCat"
        Me.lblCat.Size = New System.Drawing.Size(80, 16)
        Me.lblCat.TabIndex = 102
        Me.lblCat.Text = "Catégorie:"
        '
        'btAddCodeToBon
        '
        Me.btAddCodeToBon.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btAddCodeToBon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAddCodeToBon.Location = New System.Drawing.Point(554, 270)
        Me.btAddCodeToBon.Name = "btAddCodeToBon"
        Me.btAddCodeToBon.Size = New System.Drawing.Size(49, 23)
        Me.btAddCodeToBon.TabIndex = 31
        Me.btAddCodeToBon.Text = "-->"
        Me.btAddCodeToBon.UseVisualStyleBackColor = True
        '
        'rtbError
        '
        Me.rtbError.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbError.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.rtbError.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbError.ForeColor = System.Drawing.Color.Brown
        Me.rtbError.Location = New System.Drawing.Point(0, 506)
        Me.rtbError.Name = "rtbError"
        Me.rtbError.ReadOnly = True
        Me.rtbError.Size = New System.Drawing.Size(552, 34)
        Me.rtbError.TabIndex = 32
        Me.rtbError.TabStop = False
        Me.rtbError.Text = "Erreurs" & Global.Microsoft.VisualBasic.ChrW(10) & "L2"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(605, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(145, 16)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Composition du bon"
        '
        'dtpDate
        '
        Me.dtpDate.Calendar.ShowClearButton = False
        Me.dtpDate.Calendar.ShowToday = True
        Me.dtpDate.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDate
        Me.dtpDate.Location = New System.Drawing.Point(464, 38)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(99, 20)
        Me.dtpDate.TabIndex = 35
        CType(Me.dtpDate, C1.Win.C1Input.C1TextBox).Tag = Nothing
        Me.dtpDate.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDate.Location = New System.Drawing.Point(430, 38)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(32, 21)
        Me.lblDate.TabIndex = 34
        Me.lblDate.Text = "&Date"
        '
        'btDeleteLine
        '
        Me.btDeleteLine.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btDeleteLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDeleteLine.Location = New System.Drawing.Point(605, 433)
        Me.btDeleteLine.Name = "btDeleteLine"
        Me.btDeleteLine.Size = New System.Drawing.Size(112, 33)
        Me.btDeleteLine.TabIndex = 36
        Me.btDeleteLine.Text = "Effacer ligne (F2) "
        Me.btDeleteLine.UseVisualStyleBackColor = True
        '
        'btCheckQtt
        '
        Me.btCheckQtt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btCheckQtt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCheckQtt.Location = New System.Drawing.Point(723, 433)
        Me.btCheckQtt.Name = "btCheckQtt"
        Me.btCheckQtt.Size = New System.Drawing.Size(112, 33)
        Me.btCheckQtt.TabIndex = 37
        Me.btCheckQtt.Text = "Vérifier quantités"
        Me.btCheckQtt.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.Location = New System.Drawing.Point(795, 511)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(97, 29)
        Me.btOK.TabIndex = 38
        Me.btOK.Text = "Validation (F8)"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancel.Location = New System.Drawing.Point(898, 511)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(97, 29)
        Me.btCancel.TabIndex = 39
        Me.btCancel.Text = "Annulation"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.cbTransporteur)
        Me.C1Sizer1.Controls.Add(Me.lblTransport)
        Me.C1Sizer1.Controls.Add(Me.lblMagList)
        Me.C1Sizer1.Controls.Add(Me.btCancel)
        Me.C1Sizer1.Controls.Add(Me.GroupBox1)
        Me.C1Sizer1.Controls.Add(Me.btOK)
        Me.C1Sizer1.Controls.Add(Me.fgLignesBon)
        Me.C1Sizer1.Controls.Add(Me.btCheckQtt)
        Me.C1Sizer1.Controls.Add(Me.fgColisList)
        Me.C1Sizer1.Controls.Add(Me.btDeleteLine)
        Me.C1Sizer1.Controls.Add(Me.GroupBox2)
        Me.C1Sizer1.Controls.Add(Me.dtpDate)
        Me.C1Sizer1.Controls.Add(Me.Label4)
        Me.C1Sizer1.Controls.Add(Me.lblDate)
        Me.C1Sizer1.Controls.Add(Me.gbColisDesc)
        Me.C1Sizer1.Controls.Add(Me.Label5)
        Me.C1Sizer1.Controls.Add(Me.btAddCodeToBon)
        Me.C1Sizer1.Controls.Add(Me.rtbError)
        Me.C1Sizer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.C1Sizer1.Location = New System.Drawing.Point(0, 0)
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.Padding = New System.Windows.Forms.Padding(0)
        Me.C1Sizer1.Size = New System.Drawing.Size(1007, 553)
        Me.C1Sizer1.SplitterWidth = 2
        Me.C1Sizer1.TabIndex = 40
        Me.C1Sizer1.TabStop = False
        '
        'cbTransporteur
        '
        Me.cbTransporteur.FormattingEnabled = True
        Me.cbTransporteur.Location = New System.Drawing.Point(464, 73)
        Me.cbTransporteur.Name = "cbTransporteur"
        Me.cbTransporteur.Size = New System.Drawing.Size(197, 21)
        Me.cbTransporteur.TabIndex = 95
        '
        'lblTransport
        '
        Me.lblTransport.AutoSize = True
        Me.lblTransport.Location = New System.Drawing.Point(409, 81)
        Me.lblTransport.Name = "lblTransport"
        Me.lblTransport.Size = New System.Drawing.Size(55, 13)
        Me.lblTransport.TabIndex = 96
        Me.lblTransport.Text = "Transport:"
        '
        'frmSaisieAppro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(1007, 553)
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(1015, 587)
        Me.Name = "frmSaisieAppro"
        Me.Text = "Saisie d'approvisionnement"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        CType(Me.fgLignesBon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.fgColisList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgColisDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbColisDesc.ResumeLayout(False)
        CType(Me.dtpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.C1Sizer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents fgLignesBon As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents UcModeRetrocession1 As Solsys.slCommun.ucModeRetrocession
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMagList As System.Windows.Forms.Label
    Protected Friend WithEvents fgColisList As C1.Win.C1FlexGrid.C1FlexGrid
    Protected Friend WithEvents fgColisDetail As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cbFourn As System.Windows.Forms.ComboBox
    Friend WithEvents tbModel As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbCat As System.Windows.Forms.ComboBox
    Friend WithEvents cbSCat As System.Windows.Forms.ComboBox
    Friend WithEvents chkAllSCat As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllCat As System.Windows.Forms.CheckBox
    Friend WithEvents gbColisDesc As System.Windows.Forms.GroupBox
    Friend WithEvents btAddCodeToBon As System.Windows.Forms.Button
    Protected Friend WithEvents lblFournArt As System.Windows.Forms.Label
    Protected Friend WithEvents lblCatT As System.Windows.Forms.Label
    Protected Friend WithEvents lblFournArtT As System.Windows.Forms.Label
    Protected Friend WithEvents lblSCatT As System.Windows.Forms.Label
    Protected Friend WithEvents lblSCat As System.Windows.Forms.Label
    Protected Friend WithEvents lblCat As System.Windows.Forms.Label
    Protected Friend WithEvents Label1 As System.Windows.Forms.Label
    Protected Friend WithEvents rtbError As System.Windows.Forms.RichTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Protected Friend WithEvents dtpDate As C1.Win.C1Input.C1DateEdit
    Protected Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btDeleteLine As System.Windows.Forms.Button
    Friend WithEvents btCheckQtt As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents cbTransporteur As System.Windows.Forms.ComboBox
    Friend WithEvents lblTransport As System.Windows.Forms.Label
End Class
