<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMaliyetHesapRecete
    Inherits DevExpress.XtraEditors.XtraForm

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim EditorButtonImageOptions4 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject9 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject10 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject11 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject12 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions5 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMaliyetHesapRecete))
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.tabKriterler = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupTuketimDepo = New DevExpress.XtraEditors.GroupControl()
        Me.GridControl2 = New DevExpress.XtraGrid.GridControl()
        Me.GridViewIstasyonlar = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.secOperasyonSil = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.txtIstasyonSec = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnIstasyonEkle = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControl10 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.txtRecKod = New DevExpress.XtraEditors.ButtonEdit()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.txtDovTarihi = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.tabRapor = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabControl2 = New DevExpress.XtraTab.XtraTabControl()
        Me.tabDetay = New DevExpress.XtraTab.XtraTabPage()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridViewReceteMaliyetDetay = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMIKTAR = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colGENELMALIYET = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colGENELMALIYETEURO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colGENELMALIYETUSD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colISCILIKMALIYET = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colISCILIKMALIYETEURO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colISCILIKMALIYETUSD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSATINALMAMALIYET = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSATINALMAMALIYETEUR = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSATINALMAMALIYETUSD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMALIYET = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMALIYETEURO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMALIYETUSD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTOPLAMSURE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEUROKUR = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colUSDKUR = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.tabOzet = New DevExpress.XtraTab.XtraTabPage()
        Me.PivotGridControl1 = New DevExpress.XtraPivotGrid.PivotGridControl()
        Me.PivotGridField2 = New DevExpress.XtraPivotGrid.PivotGridField()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.btnListe = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTemizle = New DevExpress.XtraBars.BarButtonItem()
        Me.btnDisaVer = New DevExpress.XtraBars.BarButtonItem()
        Me.btnYazdir = New DevExpress.XtraBars.BarButtonItem()
        Me.btnKapat = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.btnFisTipiTumIsaretle = New DevExpress.XtraBars.BarButtonItem()
        Me.btnFisTipiTumKaldir = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.btnIslemCinsiTumIsaretle = New DevExpress.XtraBars.BarButtonItem()
        Me.btnIslemCinsiTumKaldir = New DevExpress.XtraBars.BarButtonItem()
        Me.btnIslemTipiTumIsaretle = New DevExpress.XtraBars.BarButtonItem()
        Me.btnIslemTipiTumKaldir = New DevExpress.XtraBars.BarButtonItem()
        Me.btnModulTumIsaretle = New DevExpress.XtraBars.BarButtonItem()
        Me.btnModulTumKaldir = New DevExpress.XtraBars.BarButtonItem()
        Me.PivotGridField1 = New DevExpress.XtraPivotGrid.PivotGridField()
        Me.PopupMenu3 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.colBIRIMMALIYET = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBIRIMMALIYETEURO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBIRIMMALIYETUSD = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.tabKriterler.SuspendLayout()
        CType(Me.GroupTuketimDepo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupTuketimDepo.SuspendLayout()
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewIstasyonlar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.secOperasyonSil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.txtIstasyonSec.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl10.SuspendLayout()
        CType(Me.txtRecKod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.txtDovTarihi.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDovTarihi.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRapor.SuspendLayout()
        CType(Me.XtraTabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl2.SuspendLayout()
        Me.tabDetay.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewReceteMaliyetDetay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOzet.SuspendLayout()
        CType(Me.PivotGridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl1.Location = New System.Drawing.Point(0, 24)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.tabKriterler
        Me.XtraTabControl1.Size = New System.Drawing.Size(1116, 632)
        Me.XtraTabControl1.TabIndex = 7
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabKriterler, Me.tabRapor})
        '
        'tabKriterler
        '
        Me.tabKriterler.Controls.Add(Me.GroupTuketimDepo)
        Me.tabKriterler.Controls.Add(Me.GroupControl10)
        Me.tabKriterler.Controls.Add(Me.GroupControl2)
        Me.tabKriterler.Name = "tabKriterler"
        Me.tabKriterler.Size = New System.Drawing.Size(1114, 604)
        Me.tabKriterler.Text = "Kriterler"
        '
        'GroupTuketimDepo
        '
        Me.GroupTuketimDepo.Controls.Add(Me.GridControl2)
        Me.GroupTuketimDepo.Controls.Add(Me.PanelControl2)
        Me.GroupTuketimDepo.Location = New System.Drawing.Point(307, 7)
        Me.GroupTuketimDepo.Name = "GroupTuketimDepo"
        Me.GroupTuketimDepo.Size = New System.Drawing.Size(421, 244)
        Me.GroupTuketimDepo.TabIndex = 14
        Me.GroupTuketimDepo.Text = "Dahil Edilmeyecek İstasyonlar"
        '
        'GridControl2
        '
        Me.GridControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl2.Location = New System.Drawing.Point(2, 52)
        Me.GridControl2.MainView = Me.GridViewIstasyonlar
        Me.GridControl2.Name = "GridControl2"
        Me.GridControl2.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.secOperasyonSil})
        Me.GridControl2.Size = New System.Drawing.Size(417, 190)
        Me.GridControl2.TabIndex = 0
        Me.GridControl2.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewIstasyonlar})
        '
        'GridViewIstasyonlar
        '
        Me.GridViewIstasyonlar.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.GridViewIstasyonlar.Appearance.EvenRow.BorderColor = System.Drawing.Color.White
        Me.GridViewIstasyonlar.Appearance.EvenRow.ForeColor = System.Drawing.Color.White
        Me.GridViewIstasyonlar.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridViewIstasyonlar.Appearance.EvenRow.Options.UseBorderColor = True
        Me.GridViewIstasyonlar.Appearance.EvenRow.Options.UseForeColor = True
        Me.GridViewIstasyonlar.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn6, Me.GridColumn7, Me.GridColumn9})
        Me.GridViewIstasyonlar.GridControl = Me.GridControl2
        Me.GridViewIstasyonlar.Name = "GridViewIstasyonlar"
        Me.GridViewIstasyonlar.OptionsView.EnableAppearanceEvenRow = True
        Me.GridViewIstasyonlar.OptionsView.ShowColumnHeaders = False
        Me.GridViewIstasyonlar.OptionsView.ShowGroupPanel = False
        Me.GridViewIstasyonlar.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridViewIstasyonlar.OptionsView.ShowIndicator = False
        Me.GridViewIstasyonlar.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "İstasyon Adı"
        Me.GridColumn6.FieldName = "MAKADI"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 1
        Me.GridColumn6.Width = 249
        '
        'GridColumn7
        '
        Me.GridColumn7.ColumnEdit = Me.secOperasyonSil
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 2
        Me.GridColumn7.Width = 74
        '
        'secOperasyonSil
        '
        Me.secOperasyonSil.AutoHeight = False
        Me.secOperasyonSil.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.secOperasyonSil.Name = "secOperasyonSil"
        Me.secOperasyonSil.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "Makine Kodu"
        Me.GridColumn9.FieldName = "MAKKOD"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.OptionsColumn.AllowEdit = False
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 0
        Me.GridColumn9.Width = 66
        '
        'PanelControl2
        '
        Me.PanelControl2.Appearance.BackColor = System.Drawing.SystemColors.Info
        Me.PanelControl2.Appearance.Options.UseBackColor = True
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.txtIstasyonSec)
        Me.PanelControl2.Controls.Add(Me.btnIstasyonEkle)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl2.Location = New System.Drawing.Point(2, 23)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelControl2.Size = New System.Drawing.Size(417, 29)
        Me.PanelControl2.TabIndex = 1012
        '
        'txtIstasyonSec
        '
        Me.txtIstasyonSec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtIstasyonSec.Location = New System.Drawing.Point(1, 1)
        Me.txtIstasyonSec.Name = "txtIstasyonSec"
        Me.txtIstasyonSec.Properties.AutoHeight = False
        Me.txtIstasyonSec.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Close)})
        Me.txtIstasyonSec.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("MAKKOD", "İstasyon Kodu"), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("MAKADI", "İstasyon Adı")})
        Me.txtIstasyonSec.Properties.NullText = "İstasyon Seçiniz ..."
        Me.txtIstasyonSec.Size = New System.Drawing.Size(363, 27)
        Me.txtIstasyonSec.TabIndex = 0
        '
        'btnIstasyonEkle
        '
        Me.btnIstasyonEkle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnIstasyonEkle.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnIstasyonEkle.ImageOptions.Image = CType(resources.GetObject("btnIstasyonEkle.ImageOptions.Image"), System.Drawing.Image)
        Me.btnIstasyonEkle.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.TopCenter
        Me.btnIstasyonEkle.Location = New System.Drawing.Point(364, 1)
        Me.btnIstasyonEkle.Name = "btnIstasyonEkle"
        Me.btnIstasyonEkle.Size = New System.Drawing.Size(52, 27)
        Me.btnIstasyonEkle.TabIndex = 1011
        '
        'GroupControl10
        '
        Me.GroupControl10.Controls.Add(Me.LabelControl8)
        Me.GroupControl10.Controls.Add(Me.txtRecKod)
        Me.GroupControl10.Location = New System.Drawing.Point(21, 7)
        Me.GroupControl10.Name = "GroupControl10"
        Me.GroupControl10.Size = New System.Drawing.Size(280, 62)
        Me.GroupControl10.TabIndex = 13
        Me.GroupControl10.Text = "Üretim Kısıtları"
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(13, 31)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(61, 13)
        Me.LabelControl8.TabIndex = 13
        Me.LabelControl8.Text = "Reçete Kodu"
        '
        'txtRecKod
        '
        Me.txtRecKod.EditValue = ""
        Me.txtRecKod.EnterMoveNextControl = True
        Me.txtRecKod.Location = New System.Drawing.Point(115, 28)
        Me.txtRecKod.Name = "txtRecKod"
        Me.txtRecKod.Properties.AutoHeight = False
        Me.txtRecKod.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, "", -1, True, True, False, EditorButtonImageOptions4, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Enter), SerializableAppearanceObject9, SerializableAppearanceObject10, SerializableAppearanceObject11, SerializableAppearanceObject12, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
        Me.txtRecKod.Size = New System.Drawing.Size(145, 20)
        Me.txtRecKod.TabIndex = 12
        Me.txtRecKod.Tag = "5"
        '
        'GroupControl2
        '
        Me.GroupControl2.CaptionImageOptions.Image = CType(resources.GetObject("GroupControl2.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControl2.Controls.Add(Me.txtDovTarihi)
        Me.GroupControl2.Controls.Add(Me.LabelControl6)
        Me.GroupControl2.Location = New System.Drawing.Point(734, 7)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(280, 52)
        Me.GroupControl2.TabIndex = 0
        Me.GroupControl2.Text = "Tarih Kısıtları"
        Me.GroupControl2.Visible = False
        '
        'txtDovTarihi
        '
        Me.txtDovTarihi.EditValue = Nothing
        Me.txtDovTarihi.EnterMoveNextControl = True
        Me.txtDovTarihi.Location = New System.Drawing.Point(115, 27)
        Me.txtDovTarihi.MaximumSize = New System.Drawing.Size(500, 0)
        Me.txtDovTarihi.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtDovTarihi.Name = "txtDovTarihi"
        Me.txtDovTarihi.Properties.AutoHeight = False
        EditorButtonImageOptions5.Image = CType(resources.GetObject("EditorButtonImageOptions1.Image"), System.Drawing.Image)
        Me.txtDovTarihi.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, EditorButtonImageOptions5, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Enter), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.[Default])})
        Me.txtDovTarihi.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Close)})
        Me.txtDovTarihi.Properties.DisplayFormat.FormatString = ""
        Me.txtDovTarihi.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.txtDovTarihi.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtDovTarihi.Properties.MaskSettings.Set("mask", "d")
        Me.txtDovTarihi.Properties.MaxLength = 10
        Me.txtDovTarihi.Size = New System.Drawing.Size(145, 20)
        Me.txtDovTarihi.TabIndex = 7
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(13, 30)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(55, 13)
        Me.LabelControl6.TabIndex = 8
        Me.LabelControl6.Text = "Döviz Tarihi"
        '
        'tabRapor
        '
        Me.tabRapor.Controls.Add(Me.XtraTabControl2)
        Me.tabRapor.ImageOptions.Image = CType(resources.GetObject("tabRapor.ImageOptions.Image"), System.Drawing.Image)
        Me.tabRapor.Name = "tabRapor"
        Me.tabRapor.Size = New System.Drawing.Size(1114, 604)
        Me.tabRapor.Text = "Rapor"
        '
        'XtraTabControl2
        '
        Me.XtraTabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl2.Location = New System.Drawing.Point(0, 0)
        Me.XtraTabControl2.Name = "XtraTabControl2"
        Me.XtraTabControl2.SelectedTabPage = Me.tabDetay
        Me.XtraTabControl2.Size = New System.Drawing.Size(1114, 604)
        Me.XtraTabControl2.TabIndex = 2
        Me.XtraTabControl2.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabDetay, Me.tabOzet})
        '
        'tabDetay
        '
        Me.tabDetay.Controls.Add(Me.GridControl1)
        Me.tabDetay.Name = "tabDetay"
        Me.tabDetay.Size = New System.Drawing.Size(1112, 579)
        Me.tabDetay.Text = "Detay"
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Location = New System.Drawing.Point(0, 0)
        Me.GridControl1.MainView = Me.GridViewReceteMaliyetDetay
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(1112, 579)
        Me.GridControl1.TabIndex = 1
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewReceteMaliyetDetay})
        '
        'GridViewReceteMaliyetDetay
        '
        Me.GridViewReceteMaliyetDetay.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn4, Me.GridColumn3, Me.GridColumn2, Me.colMIKTAR, Me.GridColumn1, Me.GridColumn8, Me.colGENELMALIYET, Me.colGENELMALIYETEURO, Me.colGENELMALIYETUSD, Me.colISCILIKMALIYET, Me.colISCILIKMALIYETEURO, Me.colISCILIKMALIYETUSD, Me.colSATINALMAMALIYET, Me.colSATINALMAMALIYETEUR, Me.colSATINALMAMALIYETUSD, Me.colMALIYET, Me.colMALIYETEURO, Me.colMALIYETUSD, Me.colTOPLAMSURE, Me.GridColumn5, Me.colEUROKUR, Me.colUSDKUR, Me.colBIRIMMALIYET, Me.colBIRIMMALIYETEURO, Me.colBIRIMMALIYETUSD})
        Me.GridViewReceteMaliyetDetay.GridControl = Me.GridControl1
        Me.GridViewReceteMaliyetDetay.Name = "GridViewReceteMaliyetDetay"
        Me.GridViewReceteMaliyetDetay.OptionsView.ShowFooter = True
        Me.GridViewReceteMaliyetDetay.OptionsView.ShowGroupPanel = False
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "Stok Kodu"
        Me.GridColumn4.FieldName = "URTRECSTKKOD"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Width = 124
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Stok Adı"
        Me.GridColumn3.FieldName = "URTRECSTKCINS"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 1
        Me.GridColumn3.Width = 124
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Birim"
        Me.GridColumn2.FieldName = "URTRECSTKBRM"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 3
        Me.GridColumn2.Width = 108
        '
        'colMIKTAR
        '
        Me.colMIKTAR.Caption = "Miktar"
        Me.colMIKTAR.FieldName = "MIKTAR"
        Me.colMIKTAR.Name = "colMIKTAR"
        Me.colMIKTAR.Visible = True
        Me.colMIKTAR.VisibleIndex = 2
        Me.colMIKTAR.Width = 124
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Operasyon Kısa Kod"
        Me.GridColumn1.FieldName = "URTEMRHAROPERASYON"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.ShowInCustomizationForm = False
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "Operasyon"
        Me.GridColumn8.FieldName = "URTEMRHAROPERASYONADI"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 4
        Me.GridColumn8.Width = 123
        '
        'colGENELMALIYET
        '
        Me.colGENELMALIYET.Caption = "Genel Üretim Maliyeti(₺)"
        Me.colGENELMALIYET.FieldName = "GENELMALIYET"
        Me.colGENELMALIYET.Name = "colGENELMALIYET"
        Me.colGENELMALIYET.Width = 136
        '
        'colGENELMALIYETEURO
        '
        Me.colGENELMALIYETEURO.Caption = "Genel Üretim Maliyeti(€)"
        Me.colGENELMALIYETEURO.FieldName = "GENELMALIYETEURO"
        Me.colGENELMALIYETEURO.Name = "colGENELMALIYETEURO"
        Me.colGENELMALIYETEURO.Width = 111
        '
        'colGENELMALIYETUSD
        '
        Me.colGENELMALIYETUSD.Caption = "Genel Üretim Maliyeti($)"
        Me.colGENELMALIYETUSD.FieldName = "GENELMALIYETUSD"
        Me.colGENELMALIYETUSD.Name = "colGENELMALIYETUSD"
        Me.colGENELMALIYETUSD.Width = 81
        '
        'colISCILIKMALIYET
        '
        Me.colISCILIKMALIYET.Caption = "İşçilik Maliyeti(₺)"
        Me.colISCILIKMALIYET.FieldName = "ISCILIKMALIYET"
        Me.colISCILIKMALIYET.Name = "colISCILIKMALIYET"
        Me.colISCILIKMALIYET.Width = 95
        '
        'colISCILIKMALIYETEURO
        '
        Me.colISCILIKMALIYETEURO.Caption = "İşçilik Maliyeti(€)"
        Me.colISCILIKMALIYETEURO.FieldName = "ISCILIKMALIYETEURO"
        Me.colISCILIKMALIYETEURO.Name = "colISCILIKMALIYETEURO"
        Me.colISCILIKMALIYETEURO.Width = 95
        '
        'colISCILIKMALIYETUSD
        '
        Me.colISCILIKMALIYETUSD.Caption = "İşçilik Maliyeti($)"
        Me.colISCILIKMALIYETUSD.FieldName = "ISCILIKMALIYETUSD"
        Me.colISCILIKMALIYETUSD.Name = "colISCILIKMALIYETUSD"
        Me.colISCILIKMALIYETUSD.Width = 95
        '
        'colSATINALMAMALIYET
        '
        Me.colSATINALMAMALIYET.Caption = "Satınalma Maliyeti(₺)"
        Me.colSATINALMAMALIYET.FieldName = "SATINALMAMALIYET"
        Me.colSATINALMAMALIYET.Name = "colSATINALMAMALIYET"
        Me.colSATINALMAMALIYET.Width = 115
        '
        'colSATINALMAMALIYETEUR
        '
        Me.colSATINALMAMALIYETEUR.Caption = "Satınalma Maliyeti(€)"
        Me.colSATINALMAMALIYETEUR.FieldName = "SATINALMAMALIYETEURO"
        Me.colSATINALMAMALIYETEUR.Name = "colSATINALMAMALIYETEUR"
        Me.colSATINALMAMALIYETEUR.Width = 113
        '
        'colSATINALMAMALIYETUSD
        '
        Me.colSATINALMAMALIYETUSD.Caption = "Satınalma Maliyeti($)"
        Me.colSATINALMAMALIYETUSD.FieldName = "SATINALMAMALIYETUSD"
        Me.colSATINALMAMALIYETUSD.Name = "colSATINALMAMALIYETUSD"
        Me.colSATINALMAMALIYETUSD.Width = 26
        '
        'colMALIYET
        '
        Me.colMALIYET.Caption = "Maliyet (₺)"
        Me.colMALIYET.FieldName = "MALIYET"
        Me.colMALIYET.Name = "colMALIYET"
        Me.colMALIYET.Visible = True
        Me.colMALIYET.VisibleIndex = 5
        Me.colMALIYET.Width = 127
        '
        'colMALIYETEURO
        '
        Me.colMALIYETEURO.Caption = "Maliyet (€)"
        Me.colMALIYETEURO.FieldName = "MALIYETEURO"
        Me.colMALIYETEURO.Name = "colMALIYETEURO"
        Me.colMALIYETEURO.Visible = True
        Me.colMALIYETEURO.VisibleIndex = 6
        Me.colMALIYETEURO.Width = 127
        '
        'colMALIYETUSD
        '
        Me.colMALIYETUSD.Caption = "Maliyet($)"
        Me.colMALIYETUSD.FieldName = "MALIYETUSD"
        Me.colMALIYETUSD.Name = "colMALIYETUSD"
        Me.colMALIYETUSD.Width = 81
        '
        'colTOPLAMSURE
        '
        Me.colTOPLAMSURE.Caption = "Operasyon Süresi"
        Me.colTOPLAMSURE.FieldName = "TOPLAMSURE"
        Me.colTOPLAMSURE.Name = "colTOPLAMSURE"
        Me.colTOPLAMSURE.Visible = True
        Me.colTOPLAMSURE.VisibleIndex = 7
        Me.colTOPLAMSURE.Width = 99
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Operasyon Sıra No"
        Me.GridColumn5.FieldName = "SIRANO"
        Me.GridColumn5.Name = "GridColumn5"
        '
        'colEUROKUR
        '
        Me.colEUROKUR.Caption = "Kur(€)"
        Me.colEUROKUR.FieldName = "EUROKUR"
        Me.colEUROKUR.Name = "colEUROKUR"
        Me.colEUROKUR.Visible = True
        Me.colEUROKUR.VisibleIndex = 8
        Me.colEUROKUR.Width = 99
        '
        'colUSDKUR
        '
        Me.colUSDKUR.Caption = "Kur($)"
        Me.colUSDKUR.FieldName = "USDKUR"
        Me.colUSDKUR.Name = "colUSDKUR"
        Me.colUSDKUR.Visible = True
        Me.colUSDKUR.VisibleIndex = 9
        Me.colUSDKUR.Width = 112
        '
        'tabOzet
        '
        Me.tabOzet.Controls.Add(Me.PivotGridControl1)
        Me.tabOzet.Name = "tabOzet"
        Me.tabOzet.Size = New System.Drawing.Size(1112, 579)
        Me.tabOzet.Text = "Özet"
        '
        'PivotGridControl1
        '
        Me.PivotGridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PivotGridControl1.Fields.AddRange(New DevExpress.XtraPivotGrid.PivotGridField() {Me.PivotGridField2})
        Me.PivotGridControl1.Location = New System.Drawing.Point(0, 0)
        Me.PivotGridControl1.MenuManager = Me.BarManager1
        Me.PivotGridControl1.Name = "PivotGridControl1"
        Me.PivotGridControl1.OptionsData.DataProcessingEngine = DevExpress.XtraPivotGrid.PivotDataProcessingEngine.[Optimized]
        Me.PivotGridControl1.Size = New System.Drawing.Size(1112, 579)
        Me.PivotGridControl1.TabIndex = 0
        '
        'PivotGridField2
        '
        Me.PivotGridField2.Area = DevExpress.XtraPivotGrid.PivotArea.ColumnArea
        Me.PivotGridField2.AreaIndex = 0
        Me.PivotGridField2.Name = "PivotGridField2"
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar2})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnListe, Me.btnTemizle, Me.btnKapat, Me.btnDisaVer, Me.btnYazdir, Me.btnFisTipiTumIsaretle, Me.btnFisTipiTumKaldir, Me.BarButtonItem1, Me.BarButtonItem2, Me.btnIslemCinsiTumIsaretle, Me.btnIslemCinsiTumKaldir, Me.btnIslemTipiTumIsaretle, Me.btnIslemTipiTumKaldir, Me.btnModulTumIsaretle, Me.btnModulTumKaldir})
        Me.BarManager1.MainMenu = Me.Bar2
        Me.BarManager1.MaxItemId = 15
        '
        'Bar2
        '
        Me.Bar2.BarName = "Main menu"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnListe, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnTemizle, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnDisaVer, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnYazdir, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnKapat, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar2.OptionsBar.DrawBorder = False
        Me.Bar2.OptionsBar.DrawDragBorder = False
        Me.Bar2.OptionsBar.MultiLine = True
        Me.Bar2.OptionsBar.UseWholeRow = True
        Me.Bar2.Text = "Main menu"
        '
        'btnListe
        '
        Me.btnListe.Caption = "Listele"
        Me.btnListe.Id = 0
        Me.btnListe.ImageOptions.Image = CType(resources.GetObject("btnListe.ImageOptions.Image"), System.Drawing.Image)
        Me.btnListe.ImageOptions.LargeImage = CType(resources.GetObject("btnListe.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnListe.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F2)
        Me.btnListe.Name = "btnListe"
        '
        'btnTemizle
        '
        Me.btnTemizle.Caption = "Temizle"
        Me.btnTemizle.Id = 1
        Me.btnTemizle.ImageOptions.Image = CType(resources.GetObject("btnTemizle.ImageOptions.Image"), System.Drawing.Image)
        Me.btnTemizle.ImageOptions.LargeImage = CType(resources.GetObject("btnTemizle.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnTemizle.Name = "btnTemizle"
        '
        'btnDisaVer
        '
        Me.btnDisaVer.Caption = "Dışa Ver"
        Me.btnDisaVer.Id = 3
        Me.btnDisaVer.ImageOptions.Image = CType(resources.GetObject("btnDisaVer.ImageOptions.Image"), System.Drawing.Image)
        Me.btnDisaVer.ImageOptions.LargeImage = CType(resources.GetObject("btnDisaVer.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnDisaVer.Name = "btnDisaVer"
        '
        'btnYazdir
        '
        Me.btnYazdir.Caption = "Yazdır"
        Me.btnYazdir.Id = 4
        Me.btnYazdir.ImageOptions.Image = CType(resources.GetObject("btnYazdir.ImageOptions.Image"), System.Drawing.Image)
        Me.btnYazdir.ImageOptions.LargeImage = CType(resources.GetObject("btnYazdir.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnYazdir.Name = "btnYazdir"
        '
        'btnKapat
        '
        Me.btnKapat.Caption = "Kapat"
        Me.btnKapat.Id = 2
        Me.btnKapat.ImageOptions.Image = CType(resources.GetObject("btnKapat.ImageOptions.Image"), System.Drawing.Image)
        Me.btnKapat.ImageOptions.LargeImage = CType(resources.GetObject("btnKapat.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnKapat.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Escape)
        Me.btnKapat.Name = "btnKapat"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager1
        Me.barDockControlTop.Size = New System.Drawing.Size(1116, 24)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 656)
        Me.barDockControlBottom.Manager = Me.BarManager1
        Me.barDockControlBottom.Size = New System.Drawing.Size(1116, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 24)
        Me.barDockControlLeft.Manager = Me.BarManager1
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 632)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1116, 24)
        Me.barDockControlRight.Manager = Me.BarManager1
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 632)
        '
        'btnFisTipiTumIsaretle
        '
        Me.btnFisTipiTumIsaretle.Caption = "Tümünü İşaretle"
        Me.btnFisTipiTumIsaretle.Id = 5
        Me.btnFisTipiTumIsaretle.ImageOptions.Image = CType(resources.GetObject("btnFisTipiTumIsaretle.ImageOptions.Image"), System.Drawing.Image)
        Me.btnFisTipiTumIsaretle.ImageOptions.LargeImage = CType(resources.GetObject("btnFisTipiTumIsaretle.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnFisTipiTumIsaretle.Name = "btnFisTipiTumIsaretle"
        Me.btnFisTipiTumIsaretle.Tag = "FisTipiIsaretle"
        '
        'btnFisTipiTumKaldir
        '
        Me.btnFisTipiTumKaldir.Caption = "Tümünü Kaldır"
        Me.btnFisTipiTumKaldir.Id = 6
        Me.btnFisTipiTumKaldir.ImageOptions.Image = CType(resources.GetObject("btnFisTipiTumKaldir.ImageOptions.Image"), System.Drawing.Image)
        Me.btnFisTipiTumKaldir.ImageOptions.LargeImage = CType(resources.GetObject("btnFisTipiTumKaldir.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnFisTipiTumKaldir.Name = "btnFisTipiTumKaldir"
        Me.btnFisTipiTumKaldir.Tag = "FisTipiKaldir"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Id = 7
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "BarButtonItem2"
        Me.BarButtonItem2.Id = 8
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'btnIslemCinsiTumIsaretle
        '
        Me.btnIslemCinsiTumIsaretle.Caption = "Tümünü İşaretle"
        Me.btnIslemCinsiTumIsaretle.Id = 9
        Me.btnIslemCinsiTumIsaretle.ImageOptions.Image = CType(resources.GetObject("btnIslemCinsiTumIsaretle.ImageOptions.Image"), System.Drawing.Image)
        Me.btnIslemCinsiTumIsaretle.ImageOptions.LargeImage = CType(resources.GetObject("btnIslemCinsiTumIsaretle.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnIslemCinsiTumIsaretle.Name = "btnIslemCinsiTumIsaretle"
        Me.btnIslemCinsiTumIsaretle.Tag = "islemtipikaldir"
        '
        'btnIslemCinsiTumKaldir
        '
        Me.btnIslemCinsiTumKaldir.Caption = "Tümünü Kaldır"
        Me.btnIslemCinsiTumKaldir.Id = 10
        Me.btnIslemCinsiTumKaldir.ImageOptions.Image = CType(resources.GetObject("btnIslemCinsiTumKaldir.ImageOptions.Image"), System.Drawing.Image)
        Me.btnIslemCinsiTumKaldir.ImageOptions.LargeImage = CType(resources.GetObject("btnIslemCinsiTumKaldir.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnIslemCinsiTumKaldir.Name = "btnIslemCinsiTumKaldir"
        '
        'btnIslemTipiTumIsaretle
        '
        Me.btnIslemTipiTumIsaretle.Caption = "Tümünü İşaretle"
        Me.btnIslemTipiTumIsaretle.Id = 11
        Me.btnIslemTipiTumIsaretle.ImageOptions.Image = CType(resources.GetObject("btnIslemTipiTumIsaretle.ImageOptions.Image"), System.Drawing.Image)
        Me.btnIslemTipiTumIsaretle.ImageOptions.LargeImage = CType(resources.GetObject("btnIslemTipiTumIsaretle.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnIslemTipiTumIsaretle.Name = "btnIslemTipiTumIsaretle"
        Me.btnIslemTipiTumIsaretle.Tag = "IslemCinsiIsaretle"
        '
        'btnIslemTipiTumKaldir
        '
        Me.btnIslemTipiTumKaldir.Caption = "Tümünü Kaldır"
        Me.btnIslemTipiTumKaldir.Id = 12
        Me.btnIslemTipiTumKaldir.ImageOptions.Image = CType(resources.GetObject("btnIslemTipiTumKaldir.ImageOptions.Image"), System.Drawing.Image)
        Me.btnIslemTipiTumKaldir.ImageOptions.LargeImage = CType(resources.GetObject("btnIslemTipiTumKaldir.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnIslemTipiTumKaldir.Name = "btnIslemTipiTumKaldir"
        Me.btnIslemTipiTumKaldir.Tag = "IslemCinsiKaldir"
        '
        'btnModulTumIsaretle
        '
        Me.btnModulTumIsaretle.Caption = "Tümünü İşaretle"
        Me.btnModulTumIsaretle.Id = 13
        Me.btnModulTumIsaretle.ImageOptions.Image = CType(resources.GetObject("btnModulTumIsaretle.ImageOptions.Image"), System.Drawing.Image)
        Me.btnModulTumIsaretle.ImageOptions.LargeImage = CType(resources.GetObject("btnModulTumIsaretle.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnModulTumIsaretle.Name = "btnModulTumIsaretle"
        Me.btnModulTumIsaretle.Tag = "ModulIsaretle"
        '
        'btnModulTumKaldir
        '
        Me.btnModulTumKaldir.Caption = "Tümünü Kaldır"
        Me.btnModulTumKaldir.Id = 14
        Me.btnModulTumKaldir.ImageOptions.Image = CType(resources.GetObject("btnModulTumKaldir.ImageOptions.Image"), System.Drawing.Image)
        Me.btnModulTumKaldir.ImageOptions.LargeImage = CType(resources.GetObject("btnModulTumKaldir.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnModulTumKaldir.Name = "btnModulTumKaldir"
        Me.btnModulTumKaldir.Tag = "ModulKaldir"
        '
        'PivotGridField1
        '
        Me.PivotGridField1.Name = "PivotGridField1"
        '
        'PopupMenu3
        '
        Me.PopupMenu3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnModulTumIsaretle), New DevExpress.XtraBars.LinkPersistInfo(Me.btnModulTumKaldir)})
        Me.PopupMenu3.Manager = Me.BarManager1
        Me.PopupMenu3.Name = "PopupMenu3"
        '
        'PopupMenu2
        '
        Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnIslemTipiTumIsaretle), New DevExpress.XtraBars.LinkPersistInfo(Me.btnIslemTipiTumKaldir)})
        Me.PopupMenu2.Manager = Me.BarManager1
        Me.PopupMenu2.Name = "PopupMenu2"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnFisTipiTumIsaretle), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFisTipiTumKaldir)})
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'colBIRIMMALIYET
        '
        Me.colBIRIMMALIYET.Caption = "Birim Maliyet (₺)"
        Me.colBIRIMMALIYET.FieldName = "BIRIMMALIYET"
        Me.colBIRIMMALIYET.Name = "colBIRIMMALIYET"
        '
        'colBIRIMMALIYETEURO
        '
        Me.colBIRIMMALIYETEURO.Caption = "Birim Maliyet (€)"
        Me.colBIRIMMALIYETEURO.FieldName = "BIRIMMALIYETEURO"
        Me.colBIRIMMALIYETEURO.Name = "colBIRIMMALIYETEURO"
        '
        'colBIRIMMALIYETUSD
        '
        Me.colBIRIMMALIYETUSD.Caption = "Birim Maliyet ($)"
        Me.colBIRIMMALIYETUSD.FieldName = "BIRIMMALIYETUSD"
        Me.colBIRIMMALIYETUSD.Name = "colBIRIMMALIYETUSD"
        '
        'FrmMaliyetHesapRecete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1116, 656)
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "FrmMaliyetHesapRecete"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Maliyet Hesapla Reçete"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.tabKriterler.ResumeLayout(False)
        CType(Me.GroupTuketimDepo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupTuketimDepo.ResumeLayout(False)
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewIstasyonlar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.secOperasyonSil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.txtIstasyonSec.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl10.ResumeLayout(False)
        Me.GroupControl10.PerformLayout()
        CType(Me.txtRecKod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.txtDovTarihi.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDovTarihi.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRapor.ResumeLayout(False)
        CType(Me.XtraTabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl2.ResumeLayout(False)
        Me.tabDetay.ResumeLayout(False)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewReceteMaliyetDetay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOzet.ResumeLayout(False)
        CType(Me.PivotGridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tabKriterler As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabRapor As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabControl2 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tabDetay As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PivotGridField1 As DevExpress.XtraPivotGrid.PivotGridField
    Friend WithEvents colSTKFISOZKOD1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKFISOZKOD2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKFISOZKOD3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKFISACIKLAMA1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKFISACIKLAMA2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKFISACIKLAMA3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents btnListe As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnTemizle As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnKapat As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnDisaVer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnYazdir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnFisTipiTumIsaretle As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnFisTipiTumKaldir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnIslemCinsiTumIsaretle As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnIslemCinsiTumKaldir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnIslemTipiTumIsaretle As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnIslemTipiTumKaldir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnModulTumIsaretle As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnModulTumKaldir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu3 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents colSTKHARREFNO As DevExpress.XtraGrid.Columns.GridColumn
    Public WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Public WithEvents GridViewReceteMaliyetDetay As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colMALIYET As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMALIYETEURO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMALIYETUSD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtRecKod As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl10 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMIKTAR As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GroupTuketimDepo As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GridControl2 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewIstasyonlar As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents secOperasyonSil As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtIstasyonSec As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btnIstasyonEkle As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tabOzet As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PivotGridControl1 As DevExpress.XtraPivotGrid.PivotGridControl
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PivotGridField2 As DevExpress.XtraPivotGrid.PivotGridField
    Friend WithEvents colGENELMALIYET As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colISCILIKMALIYET As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colGENELMALIYETEURO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colISCILIKMALIYETEURO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colGENELMALIYETUSD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colISCILIKMALIYETUSD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSATINALMAMALIYET As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSATINALMAMALIYETEUR As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSATINALMAMALIYETUSD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTOPLAMSURE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtDovTarihi As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEUROKUR As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colUSDKUR As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBIRIMMALIYET As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBIRIMMALIYETEURO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBIRIMMALIYETUSD As DevExpress.XtraGrid.Columns.GridColumn
End Class
