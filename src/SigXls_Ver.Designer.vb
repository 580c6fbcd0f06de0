<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SigXls_Ver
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SigXls_Ver))
        Me.tbOpc = New System.Windows.Forms.TabControl()
        Me.tbPagXls = New System.Windows.Forms.TabPage()
        Me.xlsVis = New SpreadsheetGear.Windows.Forms.WorkbookView()
        Me.xlsFor = New SpreadsheetGear.Windows.Forms.FormulaBar()
        Me.cmCheckFormExp = New System.Windows.Forms.Button()
        Me.txFor = New System.Windows.Forms.TextBox()
        Me.Pan_Zom = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbZoom = New System.Windows.Forms.Label()
        Me.TrbZoom = New System.Windows.Forms.TrackBar()
        Me.cmPrint = New System.Windows.Forms.Button()
        Me.sBar = New System.Windows.Forms.StatusBar()
        Me.sbaPan1 = New System.Windows.Forms.StatusBarPanel()
        Me.sbaPan2 = New System.Windows.Forms.StatusBarPanel()
        Me.sbaPan3 = New System.Windows.Forms.StatusBarPanel()
        Me.sbaPan4 = New System.Windows.Forms.StatusBarPanel()
        Me.sbaPan5 = New System.Windows.Forms.StatusBarPanel()
        Me.tbFxe = New System.Windows.Forms.TabControl()
        Me.tboFic = New System.Windows.Forms.TabPage()
        Me.cbFic = New System.Windows.Forms.ComboBox()
        Me.cmFicLer = New System.Windows.Forms.Button()
        Me.txFic = New System.Windows.Forms.TextBox()
        Me.laFic = New System.Windows.Forms.Label()
        Me.tboImp = New System.Windows.Forms.TabPage()
        Me.Pan_Imp = New System.Windows.Forms.Panel()
        Me.cmPrintPre = New System.Windows.Forms.Button()
        Me.ckbOnlOne = New System.Windows.Forms.CheckBox()
        Me.tboAsp = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmRedo = New System.Windows.Forms.Button()
        Me.cmUndo = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmMerge = New System.Windows.Forms.Button()
        Me.cmUnMerge = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cmCelWithCol = New System.Windows.Forms.Button()
        Me.CmColorCel = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmLinWithCol = New System.Windows.Forms.Button()
        Me.ColorBox = New System.Windows.Forms.ComboBox()
        Me.cmColorLin = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmColMen = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmColMai = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmLinMen = New System.Windows.Forms.Button()
        Me.cmLinMai = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Pan_Hea = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ckbGread = New System.Windows.Forms.CheckBox()
        Me.ckbHead = New System.Windows.Forms.CheckBox()
        Me.tboDiv = New System.Windows.Forms.TabPage()
        Me.Pan_Sav = New System.Windows.Forms.Panel()
        Me.Chk_pdf = New System.Windows.Forms.CheckBox()
        Me.cmReg = New System.Windows.Forms.Button()
        Me.cmDel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmFim = New System.Windows.Forms.Button()
        Me.tbOpc.SuspendLayout()
        Me.tbPagXls.SuspendLayout()
        Me.Pan_Zom.SuspendLayout()
        CType(Me.TrbZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbaPan1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbaPan2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbaPan3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbaPan4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbaPan5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbFxe.SuspendLayout()
        Me.tboFic.SuspendLayout()
        Me.tboImp.SuspendLayout()
        Me.Pan_Imp.SuspendLayout()
        Me.tboAsp.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Pan_Hea.SuspendLayout()
        Me.tboDiv.SuspendLayout()
        Me.Pan_Sav.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbOpc
        '
        Me.tbOpc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbOpc.Controls.Add(Me.tbPagXls)
        Me.tbOpc.Location = New System.Drawing.Point(5, 133)
        Me.tbOpc.Name = "tbOpc"
        Me.tbOpc.SelectedIndex = 0
        Me.tbOpc.Size = New System.Drawing.Size(860, 413)
        Me.tbOpc.TabIndex = 2
        '
        'tbPagXls
        '
        Me.tbPagXls.Controls.Add(Me.xlsVis)
        Me.tbPagXls.Controls.Add(Me.cmCheckFormExp)
        Me.tbPagXls.Controls.Add(Me.txFor)
        Me.tbPagXls.Location = New System.Drawing.Point(4, 22)
        Me.tbPagXls.Name = "tbPagXls"
        Me.tbPagXls.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPagXls.Size = New System.Drawing.Size(852, 387)
        Me.tbPagXls.TabIndex = 0
        Me.tbPagXls.Text = "XLS"
        Me.tbPagXls.UseVisualStyleBackColor = True
        '
        'xlsVis
        '
        Me.xlsVis.AllowChartExplorer = False
        Me.xlsVis.AllowRangeExplorer = False
        Me.xlsVis.AllowShapeExplorer = False
        Me.xlsVis.AllowWorkbookDesigner = False
        Me.xlsVis.AllowWorkbookExplorer = False
        Me.xlsVis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.xlsVis.FormulaBar = Me.xlsFor
        Me.xlsVis.Location = New System.Drawing.Point(6, 6)
        Me.xlsVis.Name = "xlsVis"
        Me.xlsVis.Size = New System.Drawing.Size(840, 323)
        Me.xlsVis.TabIndex = 0
        Me.xlsVis.WorkbookSetState = resources.GetString("xlsVis.WorkbookSetState")
        '
        'xlsFor
        '
        Me.xlsFor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.xlsFor.Location = New System.Drawing.Point(9, 64)
        Me.xlsFor.Name = "xlsFor"
        Me.xlsFor.Size = New System.Drawing.Size(833, 27)
        Me.xlsFor.TabIndex = 18
        Me.xlsFor.TabStop = False
        '
        'cmCheckFormExp
        '
        Me.cmCheckFormExp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmCheckFormExp.Location = New System.Drawing.Point(660, 359)
        Me.cmCheckFormExp.Name = "cmCheckFormExp"
        Me.cmCheckFormExp.Size = New System.Drawing.Size(187, 25)
        Me.cmCheckFormExp.TabIndex = 11
        Me.cmCheckFormExp.UseVisualStyleBackColor = True
        '
        'txFor
        '
        Me.txFor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txFor.Location = New System.Drawing.Point(6, 335)
        Me.txFor.Multiline = True
        Me.txFor.Name = "txFor"
        Me.txFor.ReadOnly = True
        Me.txFor.Size = New System.Drawing.Size(652, 48)
        Me.txFor.TabIndex = 10
        '
        'Pan_Zom
        '
        Me.Pan_Zom.BackColor = System.Drawing.Color.Gainsboro
        Me.Pan_Zom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pan_Zom.Controls.Add(Me.Label5)
        Me.Pan_Zom.Controls.Add(Me.lbZoom)
        Me.Pan_Zom.Controls.Add(Me.TrbZoom)
        Me.Pan_Zom.Location = New System.Drawing.Point(139, 7)
        Me.Pan_Zom.Name = "Pan_Zom"
        Me.Pan_Zom.Size = New System.Drawing.Size(182, 85)
        Me.Pan_Zom.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(72, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Zoom"
        '
        'lbZoom
        '
        Me.lbZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbZoom.AutoSize = True
        Me.lbZoom.BackColor = System.Drawing.Color.Gainsboro
        Me.lbZoom.Location = New System.Drawing.Point(72, 59)
        Me.lbZoom.Name = "lbZoom"
        Me.lbZoom.Size = New System.Drawing.Size(33, 13)
        Me.lbZoom.TabIndex = 22
        Me.lbZoom.Text = "100%"
        '
        'TrbZoom
        '
        Me.TrbZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrbZoom.BackColor = System.Drawing.Color.Gainsboro
        Me.TrbZoom.Location = New System.Drawing.Point(-1, 25)
        Me.TrbZoom.Maximum = 350
        Me.TrbZoom.Minimum = 50
        Me.TrbZoom.Name = "TrbZoom"
        Me.TrbZoom.Size = New System.Drawing.Size(181, 45)
        Me.TrbZoom.TabIndex = 19
        Me.TrbZoom.Value = 100
        '
        'cmPrint
        '
        Me.cmPrint.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmPrint.Location = New System.Drawing.Point(3, 28)
        Me.cmPrint.Name = "cmPrint"
        Me.cmPrint.Size = New System.Drawing.Size(157, 21)
        Me.cmPrint.TabIndex = 12
        Me.cmPrint.Text = "Imprimir"
        Me.cmPrint.UseVisualStyleBackColor = True
        '
        'sBar
        '
        Me.sBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sBar.Location = New System.Drawing.Point(0, 574)
        Me.sBar.Name = "sBar"
        Me.sBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbaPan1})
        Me.sBar.ShowPanels = True
        Me.sBar.Size = New System.Drawing.Size(869, 20)
        Me.sBar.SizingGrip = False
        Me.sBar.TabIndex = 5
        Me.sBar.Text = "b"
        '
        'sbaPan1
        '
        Me.sbaPan1.MinWidth = 0
        Me.sbaPan1.Name = "sbaPan1"
        Me.sbaPan1.Text = "sbaPan1"
        Me.sbaPan1.Width = 160
        '
        'sbaPan2
        '
        Me.sbaPan2.MinWidth = 0
        Me.sbaPan2.Name = "sbaPan2"
        Me.sbaPan2.Text = "sbaPan2"
        Me.sbaPan2.Width = 160
        '
        'sbaPan3
        '
        Me.sbaPan3.MinWidth = 0
        Me.sbaPan3.Name = "sbaPan3"
        Me.sbaPan3.Text = "sbaPan3"
        Me.sbaPan3.Width = 160
        '
        'sbaPan4
        '
        Me.sbaPan4.MinWidth = 0
        Me.sbaPan4.Name = "sbaPan4"
        Me.sbaPan4.Text = "sbaPan4"
        Me.sbaPan4.Width = 160
        '
        'sbaPan5
        '
        Me.sbaPan5.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbaPan5.MinWidth = 0
        Me.sbaPan5.Name = "sbaPan5"
        Me.sbaPan5.Text = "sbaPan5"
        Me.sbaPan5.Width = 142
        '
        'tbFxe
        '
        Me.tbFxe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbFxe.Controls.Add(Me.tboFic)
        Me.tbFxe.Controls.Add(Me.tboImp)
        Me.tbFxe.Controls.Add(Me.tboAsp)
        Me.tbFxe.Controls.Add(Me.tboDiv)
        Me.tbFxe.Location = New System.Drawing.Point(5, 5)
        Me.tbFxe.Name = "tbFxe"
        Me.tbFxe.SelectedIndex = 0
        Me.tbFxe.Size = New System.Drawing.Size(860, 123)
        Me.tbFxe.TabIndex = 9
        '
        'tboFic
        '
        Me.tboFic.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tboFic.Controls.Add(Me.xlsFor)
        Me.tboFic.Controls.Add(Me.cbFic)
        Me.tboFic.Controls.Add(Me.cmFicLer)
        Me.tboFic.Controls.Add(Me.txFic)
        Me.tboFic.Controls.Add(Me.laFic)
        Me.tboFic.Location = New System.Drawing.Point(4, 22)
        Me.tboFic.Name = "tboFic"
        Me.tboFic.Padding = New System.Windows.Forms.Padding(3)
        Me.tboFic.Size = New System.Drawing.Size(852, 97)
        Me.tboFic.TabIndex = 0
        Me.tboFic.Text = "Ficheiro"
        '
        'cbFic
        '
        Me.cbFic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbFic.DropDownHeight = 400
        Me.cbFic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFic.FormattingEnabled = True
        Me.cbFic.IntegralHeight = False
        Me.cbFic.Location = New System.Drawing.Point(56, 12)
        Me.cbFic.MaxDropDownItems = 25
        Me.cbFic.Name = "cbFic"
        Me.cbFic.Size = New System.Drawing.Size(786, 21)
        Me.cbFic.TabIndex = 17
        '
        'cmFicLer
        '
        Me.cmFicLer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmFicLer.BackColor = System.Drawing.Color.Gainsboro
        Me.cmFicLer.Location = New System.Drawing.Point(724, 39)
        Me.cmFicLer.Name = "cmFicLer"
        Me.cmFicLer.Size = New System.Drawing.Size(118, 21)
        Me.cmFicLer.TabIndex = 14
        Me.cmFicLer.Text = "Ler valores"
        Me.cmFicLer.UseVisualStyleBackColor = False
        '
        'txFic
        '
        Me.txFic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txFic.Enabled = False
        Me.txFic.Location = New System.Drawing.Point(56, 40)
        Me.txFic.Name = "txFic"
        Me.txFic.Size = New System.Drawing.Size(662, 20)
        Me.txFic.TabIndex = 13
        Me.txFic.Text = "txFic"
        Me.txFic.Visible = False
        '
        'laFic
        '
        Me.laFic.AutoSize = True
        Me.laFic.Location = New System.Drawing.Point(6, 15)
        Me.laFic.Name = "laFic"
        Me.laFic.Size = New System.Drawing.Size(44, 13)
        Me.laFic.TabIndex = 12
        Me.laFic.Text = "Ficheiro"
        '
        'tboImp
        '
        Me.tboImp.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tboImp.Controls.Add(Me.Pan_Imp)
        Me.tboImp.Location = New System.Drawing.Point(4, 22)
        Me.tboImp.Name = "tboImp"
        Me.tboImp.Padding = New System.Windows.Forms.Padding(3)
        Me.tboImp.Size = New System.Drawing.Size(852, 97)
        Me.tboImp.TabIndex = 2
        Me.tboImp.Text = "Impressão"
        '
        'Pan_Imp
        '
        Me.Pan_Imp.BackColor = System.Drawing.Color.Gainsboro
        Me.Pan_Imp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pan_Imp.Controls.Add(Me.cmPrintPre)
        Me.Pan_Imp.Controls.Add(Me.ckbOnlOne)
        Me.Pan_Imp.Controls.Add(Me.cmPrint)
        Me.Pan_Imp.Location = New System.Drawing.Point(6, 5)
        Me.Pan_Imp.Name = "Pan_Imp"
        Me.Pan_Imp.Size = New System.Drawing.Size(167, 87)
        Me.Pan_Imp.TabIndex = 13
        '
        'cmPrintPre
        '
        Me.cmPrintPre.Location = New System.Drawing.Point(3, 55)
        Me.cmPrintPre.Name = "cmPrintPre"
        Me.cmPrintPre.Size = New System.Drawing.Size(157, 21)
        Me.cmPrintPre.TabIndex = 13
        Me.cmPrintPre.Text = "Visualizar"
        Me.cmPrintPre.UseVisualStyleBackColor = True
        '
        'ckbOnlOne
        '
        Me.ckbOnlOne.AutoSize = True
        Me.ckbOnlOne.Location = New System.Drawing.Point(6, 5)
        Me.ckbOnlOne.Name = "ckbOnlOne"
        Me.ckbOnlOne.Size = New System.Drawing.Size(130, 17)
        Me.ckbOnlOne.TabIndex = 0
        Me.ckbOnlOne.Text = "Apenas folha corrente"
        Me.ckbOnlOne.UseVisualStyleBackColor = True
        '
        'tboAsp
        '
        Me.tboAsp.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tboAsp.Controls.Add(Me.Panel1)
        Me.tboAsp.Controls.Add(Me.Panel8)
        Me.tboAsp.Controls.Add(Me.Pan_Zom)
        Me.tboAsp.Controls.Add(Me.Panel4)
        Me.tboAsp.Controls.Add(Me.Panel3)
        Me.tboAsp.Controls.Add(Me.Panel2)
        Me.tboAsp.Controls.Add(Me.Pan_Hea)
        Me.tboAsp.Location = New System.Drawing.Point(4, 22)
        Me.tboAsp.Name = "tboAsp"
        Me.tboAsp.Padding = New System.Windows.Forms.Padding(3)
        Me.tboAsp.Size = New System.Drawing.Size(852, 97)
        Me.tboAsp.TabIndex = 1
        Me.tboAsp.Text = "Aspecto"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.cmRedo)
        Me.Panel1.Controls.Add(Me.cmUndo)
        Me.Panel1.Location = New System.Drawing.Point(811, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(81, 84)
        Me.Panel1.TabIndex = 22
        Me.Panel1.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Undo/Repo"
        '
        'cmRedo
        '
        Me.cmRedo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmRedo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmRedo.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmRedo.FlatAppearance.BorderSize = 0
        Me.cmRedo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmRedo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmRedo.Location = New System.Drawing.Point(43, 46)
        Me.cmRedo.Margin = New System.Windows.Forms.Padding(0)
        Me.cmRedo.Name = "cmRedo"
        Me.cmRedo.Size = New System.Drawing.Size(29, 22)
        Me.cmRedo.TabIndex = 12
        Me.cmRedo.Text = ">"
        Me.cmRedo.UseVisualStyleBackColor = True
        '
        'cmUndo
        '
        Me.cmUndo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmUndo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmUndo.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmUndo.FlatAppearance.BorderSize = 0
        Me.cmUndo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmUndo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmUndo.Location = New System.Drawing.Point(6, 46)
        Me.cmUndo.Margin = New System.Windows.Forms.Padding(0)
        Me.cmUndo.Name = "cmUndo"
        Me.cmUndo.Size = New System.Drawing.Size(29, 22)
        Me.cmUndo.TabIndex = 11
        Me.cmUndo.Text = "<"
        Me.cmUndo.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel8.Controls.Add(Me.Label7)
        Me.Panel8.Controls.Add(Me.Label6)
        Me.Panel8.Controls.Add(Me.cmMerge)
        Me.Panel8.Controls.Add(Me.cmUnMerge)
        Me.Panel8.Location = New System.Drawing.Point(538, 5)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(151, 84)
        Me.Panel8.TabIndex = 21
        Me.Panel8.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(54, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Células"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(34, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Juntar / Separar "
        '
        'cmMerge
        '
        Me.cmMerge.Location = New System.Drawing.Point(9, 45)
        Me.cmMerge.Name = "cmMerge"
        Me.cmMerge.Size = New System.Drawing.Size(63, 23)
        Me.cmMerge.TabIndex = 1
        Me.cmMerge.Text = "Juntar"
        Me.cmMerge.UseVisualStyleBackColor = True
        '
        'cmUnMerge
        '
        Me.cmUnMerge.Location = New System.Drawing.Point(77, 45)
        Me.cmUnMerge.Name = "cmUnMerge"
        Me.cmUnMerge.Size = New System.Drawing.Size(63, 23)
        Me.cmUnMerge.TabIndex = 0
        Me.cmUnMerge.Text = "Separar"
        Me.cmUnMerge.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.cmCelWithCol)
        Me.Panel4.Controls.Add(Me.CmColorCel)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.cmLinWithCol)
        Me.Panel4.Controls.Add(Me.ColorBox)
        Me.Panel4.Controls.Add(Me.cmColorLin)
        Me.Panel4.Location = New System.Drawing.Point(341, 5)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(191, 84)
        Me.Panel4.TabIndex = 3
        Me.Panel4.Visible = False
        '
        'cmCelWithCol
        '
        Me.cmCelWithCol.Location = New System.Drawing.Point(99, 30)
        Me.cmCelWithCol.Name = "cmCelWithCol"
        Me.cmCelWithCol.Size = New System.Drawing.Size(85, 23)
        Me.cmCelWithCol.TabIndex = 5
        Me.cmCelWithCol.Text = "Sem cor"
        Me.cmCelWithCol.UseVisualStyleBackColor = True
        '
        'CmColorCel
        '
        Me.CmColorCel.Location = New System.Drawing.Point(136, 55)
        Me.CmColorCel.Name = "CmColorCel"
        Me.CmColorCel.Size = New System.Drawing.Size(48, 23)
        Me.CmColorCel.TabIndex = 4
        Me.CmColorCel.Text = "Célula"
        Me.CmColorCel.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(83, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Cor"
        '
        'cmLinWithCol
        '
        Me.cmLinWithCol.Location = New System.Drawing.Point(4, 30)
        Me.cmLinWithCol.Name = "cmLinWithCol"
        Me.cmLinWithCol.Size = New System.Drawing.Size(85, 23)
        Me.cmLinWithCol.TabIndex = 2
        Me.cmLinWithCol.Text = "Sem cor"
        Me.cmLinWithCol.UseVisualStyleBackColor = True
        '
        'ColorBox
        '
        Me.ColorBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ColorBox.FormattingEnabled = True
        Me.ColorBox.Location = New System.Drawing.Point(57, 56)
        Me.ColorBox.Name = "ColorBox"
        Me.ColorBox.Size = New System.Drawing.Size(73, 21)
        Me.ColorBox.TabIndex = 1
        '
        'cmColorLin
        '
        Me.cmColorLin.Location = New System.Drawing.Point(4, 55)
        Me.cmColorLin.Name = "cmColorLin"
        Me.cmColorLin.Size = New System.Drawing.Size(48, 23)
        Me.cmColorLin.TabIndex = 0
        Me.cmColorLin.Text = "Linha"
        Me.cmColorLin.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.cmColMen)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.cmColMai)
        Me.Panel3.Location = New System.Drawing.Point(694, 6)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(54, 84)
        Me.Panel3.TabIndex = 2
        Me.Panel3.Visible = False
        '
        'cmColMen
        '
        Me.cmColMen.Location = New System.Drawing.Point(9, 51)
        Me.cmColMen.Name = "cmColMen"
        Me.cmColMen.Size = New System.Drawing.Size(34, 23)
        Me.cmColMen.TabIndex = 4
        Me.cmColMen.Text = "-"
        Me.cmColMen.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Colunas"
        '
        'cmColMai
        '
        Me.cmColMai.Location = New System.Drawing.Point(9, 22)
        Me.cmColMai.Name = "cmColMai"
        Me.cmColMai.Size = New System.Drawing.Size(34, 23)
        Me.cmColMai.TabIndex = 3
        Me.cmColMai.Text = "+"
        Me.cmColMai.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.cmLinMen)
        Me.Panel2.Controls.Add(Me.cmLinMai)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(754, 6)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(51, 84)
        Me.Panel2.TabIndex = 1
        Me.Panel2.Visible = False
        '
        'cmLinMen
        '
        Me.cmLinMen.Location = New System.Drawing.Point(6, 51)
        Me.cmLinMen.Name = "cmLinMen"
        Me.cmLinMen.Size = New System.Drawing.Size(34, 23)
        Me.cmLinMen.TabIndex = 2
        Me.cmLinMen.Text = "-"
        Me.cmLinMen.UseVisualStyleBackColor = True
        '
        'cmLinMai
        '
        Me.cmLinMai.Location = New System.Drawing.Point(6, 22)
        Me.cmLinMai.Name = "cmLinMai"
        Me.cmLinMai.Size = New System.Drawing.Size(34, 23)
        Me.cmLinMai.TabIndex = 1
        Me.cmLinMai.Text = "+"
        Me.cmLinMai.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Linhas"
        '
        'Pan_Hea
        '
        Me.Pan_Hea.BackColor = System.Drawing.Color.Gainsboro
        Me.Pan_Hea.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pan_Hea.Controls.Add(Me.Label9)
        Me.Pan_Hea.Controls.Add(Me.ckbGread)
        Me.Pan_Hea.Controls.Add(Me.ckbHead)
        Me.Pan_Hea.Location = New System.Drawing.Point(8, 7)
        Me.Pan_Hea.Name = "Pan_Hea"
        Me.Pan_Hea.Size = New System.Drawing.Size(125, 84)
        Me.Pan_Hea.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(14, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Mostrar \ Esconder"
        '
        'ckbGread
        '
        Me.ckbGread.AutoSize = True
        Me.ckbGread.Location = New System.Drawing.Point(10, 53)
        Me.ckbGread.Name = "ckbGread"
        Me.ckbGread.Size = New System.Drawing.Size(57, 17)
        Me.ckbGread.TabIndex = 1
        Me.ckbGread.Text = "Grelha"
        Me.ckbGread.UseVisualStyleBackColor = True
        '
        'ckbHead
        '
        Me.ckbHead.AutoSize = True
        Me.ckbHead.Checked = True
        Me.ckbHead.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbHead.Location = New System.Drawing.Point(10, 30)
        Me.ckbHead.Name = "ckbHead"
        Me.ckbHead.Size = New System.Drawing.Size(96, 17)
        Me.ckbHead.TabIndex = 0
        Me.ckbHead.Text = "Linha \ Coluna"
        Me.ckbHead.UseVisualStyleBackColor = True
        '
        'tboDiv
        '
        Me.tboDiv.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tboDiv.Controls.Add(Me.Pan_Sav)
        Me.tboDiv.Location = New System.Drawing.Point(4, 22)
        Me.tboDiv.Name = "tboDiv"
        Me.tboDiv.Padding = New System.Windows.Forms.Padding(3)
        Me.tboDiv.Size = New System.Drawing.Size(852, 97)
        Me.tboDiv.TabIndex = 3
        Me.tboDiv.Text = "Diversos"
        '
        'Pan_Sav
        '
        Me.Pan_Sav.BackColor = System.Drawing.Color.Gainsboro
        Me.Pan_Sav.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pan_Sav.Controls.Add(Me.Chk_pdf)
        Me.Pan_Sav.Controls.Add(Me.cmReg)
        Me.Pan_Sav.Controls.Add(Me.cmDel)
        Me.Pan_Sav.Controls.Add(Me.Label4)
        Me.Pan_Sav.Location = New System.Drawing.Point(7, 7)
        Me.Pan_Sav.Name = "Pan_Sav"
        Me.Pan_Sav.Size = New System.Drawing.Size(126, 84)
        Me.Pan_Sav.TabIndex = 0
        '
        'Chk_pdf
        '
        Me.Chk_pdf.AutoSize = True
        Me.Chk_pdf.Location = New System.Drawing.Point(53, 4)
        Me.Chk_pdf.Name = "Chk_pdf"
        Me.Chk_pdf.Size = New System.Drawing.Size(111, 17)
        Me.Chk_pdf.TabIndex = 1
        Me.Chk_pdf.Text = "Guardar como pdf"
        Me.Chk_pdf.UseVisualStyleBackColor = True
        Me.Chk_pdf.Visible = False
        '
        'cmReg
        '
        Me.cmReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmReg.Location = New System.Drawing.Point(10, 24)
        Me.cmReg.Name = "cmReg"
        Me.cmReg.Size = New System.Drawing.Size(102, 21)
        Me.cmReg.TabIndex = 17
        Me.cmReg.Text = "Guardar"
        Me.cmReg.UseVisualStyleBackColor = True
        '
        'cmDel
        '
        Me.cmDel.Location = New System.Drawing.Point(10, 52)
        Me.cmDel.Name = "cmDel"
        Me.cmDel.Size = New System.Drawing.Size(102, 22)
        Me.cmDel.TabIndex = 2
        Me.cmDel.Text = "Eliminar"
        Me.cmDel.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Guardar"
        '
        'cmFim
        '
        Me.cmFim.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmFim.BackColor = System.Drawing.Color.Gainsboro
        Me.cmFim.Location = New System.Drawing.Point(680, 548)
        Me.cmFim.Name = "cmFim"
        Me.cmFim.Size = New System.Drawing.Size(187, 24)
        Me.cmFim.TabIndex = 3
        Me.cmFim.Text = "Terminar"
        Me.cmFim.UseVisualStyleBackColor = False
        '
        'SigXls_Ver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(869, 594)
        Me.Controls.Add(Me.tbFxe)
        Me.Controls.Add(Me.sBar)
        Me.Controls.Add(Me.cmFim)
        Me.Controls.Add(Me.tbOpc)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SigXls_Ver"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Listagens"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tbOpc.ResumeLayout(False)
        Me.tbPagXls.ResumeLayout(False)
        Me.tbPagXls.PerformLayout()
        Me.Pan_Zom.ResumeLayout(False)
        Me.Pan_Zom.PerformLayout()
        CType(Me.TrbZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbaPan1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbaPan2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbaPan3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbaPan4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbaPan5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbFxe.ResumeLayout(False)
        Me.tboFic.ResumeLayout(False)
        Me.tboFic.PerformLayout()
        Me.tboImp.ResumeLayout(False)
        Me.Pan_Imp.ResumeLayout(False)
        Me.Pan_Imp.PerformLayout()
        Me.tboAsp.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Pan_Hea.ResumeLayout(False)
        Me.Pan_Hea.PerformLayout()
        Me.tboDiv.ResumeLayout(False)
        Me.Pan_Sav.ResumeLayout(False)
        Me.Pan_Sav.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbOpc As System.Windows.Forms.TabControl
    Friend WithEvents tbPagXls As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txFor As System.Windows.Forms.TextBox
    Friend WithEvents sBar As System.Windows.Forms.StatusBar
    Friend WithEvents sbaPan1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbaPan2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbaPan4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbaPan5 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbaPan3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents tbFxe As System.Windows.Forms.TabControl
    Friend WithEvents tboFic As System.Windows.Forms.TabPage
    Friend WithEvents cmFicLer As System.Windows.Forms.Button
    Friend WithEvents txFic As System.Windows.Forms.TextBox
    Friend WithEvents laFic As System.Windows.Forms.Label
    Friend WithEvents cbFic As System.Windows.Forms.ComboBox
    Friend WithEvents cmPrint As System.Windows.Forms.Button
    Friend WithEvents tboAsp As System.Windows.Forms.TabPage
    Friend WithEvents Pan_Hea As System.Windows.Forms.Panel
    Friend WithEvents ckbGread As System.Windows.Forms.CheckBox
    Friend WithEvents ckbHead As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmLinMen As System.Windows.Forms.Button
    Friend WithEvents cmLinMai As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cmColMen As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmColMai As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmColorLin As System.Windows.Forms.Button
    Friend WithEvents ColorBox As System.Windows.Forms.ComboBox
    Friend WithEvents cmLinWithCol As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmColorCel As System.Windows.Forms.Button
    Friend WithEvents cmCelWithCol As System.Windows.Forms.Button
    Friend WithEvents tboImp As System.Windows.Forms.TabPage
    Friend WithEvents Pan_Imp As System.Windows.Forms.Panel
    Friend WithEvents ckbOnlOne As System.Windows.Forms.CheckBox
    Friend WithEvents cmPrintPre As System.Windows.Forms.Button
    Friend WithEvents tboDiv As System.Windows.Forms.TabPage
    Friend WithEvents Pan_Sav As System.Windows.Forms.Panel
    Friend WithEvents cmReg As System.Windows.Forms.Button
    Friend WithEvents cmDel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TrbZoom As System.Windows.Forms.TrackBar
    Friend WithEvents lbZoom As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents cmMerge As System.Windows.Forms.Button
    Friend WithEvents cmUnMerge As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Chk_pdf As System.Windows.Forms.CheckBox
    Friend WithEvents cmUndo As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Pan_Zom As System.Windows.Forms.Panel
    Friend WithEvents cmRedo As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmCheckFormExp As System.Windows.Forms.Button
    Friend WithEvents xlsVis As SpreadsheetGear.Windows.Forms.WorkbookView
    Friend WithEvents xlsFor As SpreadsheetGear.Windows.Forms.FormulaBar
    Friend WithEvents cmFim As System.Windows.Forms.Button
End Class
