<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalView
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GlobalView))
        Me.SP2 = New System.Windows.Forms.SplitContainer()
        Me.Pnl_HorCharge = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DTP_CH2 = New System.Windows.Forms.DateTimePicker()
        Me.DTP_CH1 = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Cmnu_AddTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cmnu_DelTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Cmnu_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cmnu_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Cmnu_CutTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cmnu_ScotchTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Cmnu_Left = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cmnu_Right = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Cmnu_NotInPast = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Cmnu_Property = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tp = New System.Windows.Forms.ToolTip(Me.components)
        Me.Tp1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Img = New System.Windows.Forms.ImageList(Me.components)
        Me.Rg = New Planning.RessourceGrid()
        Me.TS = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.TS_Zoom = New System.Windows.Forms.ToolStripComboBox()
        Me.TS_Param = New System.Windows.Forms.ToolStripButton()
        Me.TS_Options = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSRefresh = New System.Windows.Forms.ToolStripButton()
        Me.Btn_Undo = New System.Windows.Forms.ToolStripButton()
        Me.TSPrevious = New System.Windows.Forms.ToolStripButton()
        Me.TSNext = New System.Windows.Forms.ToolStripButton()
        Me.TS_GotoDate = New System.Windows.Forms.ToolStripButton()
        Me.TSLissage = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.TS_Later = New System.Windows.Forms.ToolStripButton()
        Me.Ts_Print = New System.Windows.Forms.ToolStripButton()
        Me.TS_Search = New System.Windows.Forms.ToolStripTextBox()
        Me.Ts_LblSearch = New System.Windows.Forms.ToolStripComboBox()
        Me.TS_Filter_Res = New System.Windows.Forms.ToolStripButton()
        Me.Pl = New Planning.NewPlane()
        Me.TL = New Planning.TimeLine()
        CType(Me.SP2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SP2.Panel1.SuspendLayout()
        Me.SP2.Panel2.SuspendLayout()
        Me.SP2.SuspendLayout()
        Me.Pnl_HorCharge.SuspendLayout()
        Me.CMnu.SuspendLayout()
        Me.Rg.SuspendLayout()
        Me.TS.SuspendLayout()
        Me.SuspendLayout()
        '
        'SP2
        '
        Me.SP2.BackColor = System.Drawing.Color.Black
        Me.SP2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SP2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SP2.Location = New System.Drawing.Point(0, 0)
        Me.SP2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SP2.Name = "SP2"
        '
        'SP2.Panel1
        '
        Me.SP2.Panel1.Controls.Add(Me.Rg)
        Me.SP2.Panel1.Controls.Add(Me.Pnl_HorCharge)
        '
        'SP2.Panel2
        '
        Me.SP2.Panel2.BackColor = System.Drawing.Color.Black
        Me.SP2.Panel2.Controls.Add(Me.Pl)
        Me.SP2.Panel2.Controls.Add(Me.TL)
        Me.SP2.Size = New System.Drawing.Size(1259, 736)
        Me.SP2.SplitterDistance = 395
        Me.SP2.SplitterWidth = 6
        Me.SP2.TabIndex = 0
        '
        'Pnl_HorCharge
        '
        Me.Pnl_HorCharge.BackColor = System.Drawing.Color.Black
        Me.Pnl_HorCharge.Controls.Add(Me.DTP_CH2)
        Me.Pnl_HorCharge.Controls.Add(Me.DTP_CH1)
        Me.Pnl_HorCharge.Controls.Add(Me.Label6)
        Me.Pnl_HorCharge.Controls.Add(Me.Label5)
        Me.Pnl_HorCharge.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnl_HorCharge.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.Pnl_HorCharge.Location = New System.Drawing.Point(0, 0)
        Me.Pnl_HorCharge.Name = "Pnl_HorCharge"
        Me.Pnl_HorCharge.Size = New System.Drawing.Size(395, 60)
        Me.Pnl_HorCharge.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(3, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 20)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Jusqu'au"
        '
        'DTP_CH2
        '
        Me.DTP_CH2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DTP_CH2.CustomFormat = "dd/MM/yy"
        Me.DTP_CH2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTP_CH2.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!) ' Mono draws the dropdown's days only at 8 points
        Me.DTP_CH2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTP_CH2.Location = New System.Drawing.Point(286, 33)
        Me.DTP_CH2.Name = "DTP_CH2"
        Me.DTP_CH2.Size = New System.Drawing.Size(91, 26)
        Me.DTP_CH2.TabIndex = 2
        '
        'DTP_CH1
        '
        Me.DTP_CH1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DTP_CH1.CustomFormat = "dd/MM/yy"
        Me.DTP_CH1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTP_CH1.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!) ' Mono draws the dropdown's days only at 8 points
        Me.DTP_CH1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTP_CH1.Location = New System.Drawing.Point(286, 5)
        Me.DTP_CH1.Name = "DTP_CH1"
        Me.DTP_CH1.Size = New System.Drawing.Size(91, 26)
        Me.DTP_CH1.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(3, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Charge à partir du"
        '
        'CMnu
        '
        Me.CMnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Cmnu_AddTask, Me.Cmnu_DelTask, Me.ToolStripSeparator1, Me.Cmnu_Copy, Me.Cmnu_Paste, Me.ToolStripSeparator2, Me.Cmnu_CutTask, Me.Cmnu_ScotchTask, Me.ToolStripSeparator4, Me.Cmnu_Left, Me.Cmnu_Right, Me.ToolStripSeparator6, Me.Cmnu_NotInPast, Me.ToolStripSeparator3, Me.Cmnu_Property})
        Me.CMnu.Name = "ContextMenuStrip1"
        Me.CMnu.Size = New System.Drawing.Size(335, 274)
        '
        'Cmnu_AddTask
        '
        Me.Cmnu_AddTask.Image = CType(resources.GetObject("Cmnu_AddTask.Image"), System.Drawing.Image)
        Me.Cmnu_AddTask.Name = "Cmnu_AddTask"
        Me.Cmnu_AddTask.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.Cmnu_AddTask.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_AddTask.Text = "Nouvelle tâche"
        '
        'Cmnu_DelTask
        '
        Me.Cmnu_DelTask.Image = CType(resources.GetObject("Cmnu_DelTask.Image"), System.Drawing.Image)
        Me.Cmnu_DelTask.Name = "Cmnu_DelTask"
        Me.Cmnu_DelTask.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.Cmnu_DelTask.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_DelTask.Text = "Enlever du planning cette tâche"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(331, 6)
        '
        'Cmnu_Copy
        '
        Me.Cmnu_Copy.Image = CType(resources.GetObject("Cmnu_Copy.Image"), System.Drawing.Image)
        Me.Cmnu_Copy.Name = "Cmnu_Copy"
        Me.Cmnu_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.Cmnu_Copy.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_Copy.Text = "Copier"
        '
        'Cmnu_Paste
        '
        Me.Cmnu_Paste.Image = CType(resources.GetObject("Cmnu_Paste.Image"), System.Drawing.Image)
        Me.Cmnu_Paste.Name = "Cmnu_Paste"
        Me.Cmnu_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.Cmnu_Paste.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_Paste.Text = "Coller"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(331, 6)
        '
        'Cmnu_CutTask
        '
        Me.Cmnu_CutTask.Image = CType(resources.GetObject("Cmnu_CutTask.Image"), System.Drawing.Image)
        Me.Cmnu_CutTask.Name = "Cmnu_CutTask"
        Me.Cmnu_CutTask.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_CutTask.Text = "Découper la tâche"
        '
        'Cmnu_ScotchTask
        '
        Me.Cmnu_ScotchTask.Image = CType(resources.GetObject("Cmnu_ScotchTask.Image"), System.Drawing.Image)
        Me.Cmnu_ScotchTask.Name = "Cmnu_ScotchTask"
        Me.Cmnu_ScotchTask.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_ScotchTask.Text = "Recoller la tâche à son parent"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(331, 6)
        '
        'Cmnu_Left
        '
        Me.Cmnu_Left.Image = CType(resources.GetObject("Cmnu_Left.Image"), System.Drawing.Image)
        Me.Cmnu_Left.Name = "Cmnu_Left"
        Me.Cmnu_Left.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_Left.Text = "Caler à gauche"
        '
        'Cmnu_Right
        '
        Me.Cmnu_Right.Image = CType(resources.GetObject("Cmnu_Right.Image"), System.Drawing.Image)
        Me.Cmnu_Right.Name = "Cmnu_Right"
        Me.Cmnu_Right.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_Right.Text = "Caler à droite"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(331, 6)
        '
        'Cmnu_NotInPast
        '
        Me.Cmnu_NotInPast.Image = CType(resources.GetObject("Cmnu_NotInPast.Image"), System.Drawing.Image)
        Me.Cmnu_NotInPast.Name = "Cmnu_NotInPast"
        Me.Cmnu_NotInPast.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_NotInPast.Text = "Ne rien laisser dans le passé"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(331, 6)
        '
        'Cmnu_Property
        '
        Me.Cmnu_Property.Image = CType(resources.GetObject("Cmnu_Property.Image"), System.Drawing.Image)
        Me.Cmnu_Property.Name = "Cmnu_Property"
        Me.Cmnu_Property.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.Cmnu_Property.Size = New System.Drawing.Size(334, 24)
        Me.Cmnu_Property.Text = "Actualiser"
        '
        'Tp
        '
        Me.Tp.AutoPopDelay = 5000
        Me.Tp.InitialDelay = 500
        Me.Tp.OwnerDraw = True
        Me.Tp.ReshowDelay = 10
        '
        'Tp1
        '
        Me.Tp1.AutoPopDelay = 5000
        Me.Tp1.InitialDelay = 500
        Me.Tp1.ReshowDelay = 10
        Me.Tp1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.Tp1.ToolTipTitle = "Sequoia-Planning"
        '
        'Img
        '
        Me.Img.ImageStream = CType(resources.GetObject("Img.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Img.TransparentColor = System.Drawing.Color.Transparent
        Me.Img.Images.SetKeyName(0, "Check_h.gif")
        Me.Img.Images.SetKeyName(1, "Error_h.gif")
        '
        'Rg
        '
        Me.Rg.BackColor = System.Drawing.Color.Black
        Me.Rg.Controls.Add(Me.TS)
        Me.Rg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rg.Location = New System.Drawing.Point(0, 60)
        Me.Rg.Name = "Rg"
        Me.Rg.Size = New System.Drawing.Size(395, 676)
        Me.Rg.TabIndex = 4
        '
        'TS
        '
        Me.TS.AllowDrop = True
        Me.TS.BackColor = System.Drawing.Color.White
        Me.TS.Dock = System.Windows.Forms.DockStyle.None
        Me.TS.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TS.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.TS_Zoom, Me.TS_Param, Me.TS_Options, Me.ToolStripSeparator5, Me.TSRefresh, Me.Btn_Undo, Me.TSPrevious, Me.TSNext, Me.TS_GotoDate, Me.TSLissage, Me.ToolStripSeparator10, Me.TS_Later, Me.Ts_Print, Me.TS_Search, Me.Ts_LblSearch, Me.TS_Filter_Res})
        Me.TS.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.TS.Location = New System.Drawing.Point(65, 92)
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.TS.Size = New System.Drawing.Size(1405, 75)
        Me.TS.TabIndex = 6
        Me.TS.Tag = "Menu général du Planning"
        Me.TS.Visible = False
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(78, 72)
        Me.ToolStripLabel1.Text = "Zoom"
        '
        'TS_Zoom
        '
        Me.TS_Zoom.BackColor = System.Drawing.SystemColors.Info
        Me.TS_Zoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TS_Zoom.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.TS_Zoom.Items.AddRange(New Object() {"Minute", "1/4 Heure", "1/2 Heure", "Heure", "1/4 Journée", "1/2 Journée", "Journée", "Semaine"})
        Me.TS_Zoom.Name = "TS_Zoom"
        Me.TS_Zoom.Size = New System.Drawing.Size(121, 75)
        '
        'TS_Param
        '
        Me.TS_Param.Image = CType(resources.GetObject("TS_Param.Image"), System.Drawing.Image)
        Me.TS_Param.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_Param.Name = "TS_Param"
        Me.TS_Param.Size = New System.Drawing.Size(87, 72)
        Me.TS_Param.Text = "Paramètres"
        Me.TS_Param.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TS_Param.ToolTipText = "Paramètres propres au zoom"
        '
        'TS_Options
        '
        Me.TS_Options.Image = CType(resources.GetObject("TS_Options.Image"), System.Drawing.Image)
        Me.TS_Options.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_Options.Name = "TS_Options"
        Me.TS_Options.Size = New System.Drawing.Size(65, 72)
        Me.TS_Options.Text = "Options"
        Me.TS_Options.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TS_Options.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TS_Options.ToolTipText = "Options Générales"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 75)
        '
        'TSRefresh
        '
        Me.TSRefresh.Image = CType(resources.GetObject("TSRefresh.Image"), System.Drawing.Image)
        Me.TSRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSRefresh.Name = "TSRefresh"
        Me.TSRefresh.Size = New System.Drawing.Size(107, 72)
        Me.TSRefresh.Text = "Actualiser (F5)"
        Me.TSRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Btn_Undo
        '
        Me.Btn_Undo.Enabled = False
        Me.Btn_Undo.Image = CType(resources.GetObject("Btn_Undo.Image"), System.Drawing.Image)
        Me.Btn_Undo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Btn_Undo.Name = "Btn_Undo"
        Me.Btn_Undo.Size = New System.Drawing.Size(64, 72)
        Me.Btn_Undo.Text = "Annuler"
        Me.Btn_Undo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Btn_Undo.ToolTipText = "Défaire la dernière action"
        '
        'TSPrevious
        '
        Me.TSPrevious.Image = CType(resources.GetObject("TSPrevious.Image"), System.Drawing.Image)
        Me.TSPrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSPrevious.Name = "TSPrevious"
        Me.TSPrevious.Size = New System.Drawing.Size(62, 72)
        Me.TSPrevious.Text = "Reculer"
        Me.TSPrevious.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TSPrevious.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TSNext
        '
        Me.TSNext.Image = CType(resources.GetObject("TSNext.Image"), System.Drawing.Image)
        Me.TSNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSNext.Name = "TSNext"
        Me.TSNext.Size = New System.Drawing.Size(66, 72)
        Me.TSNext.Text = "Avancer"
        Me.TSNext.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TSNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TS_GotoDate
        '
        Me.TS_GotoDate.Image = CType(resources.GetObject("TS_GotoDate.Image"), System.Drawing.Image)
        Me.TS_GotoDate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_GotoDate.Name = "TS_GotoDate"
        Me.TS_GotoDate.Size = New System.Drawing.Size(56, 72)
        Me.TS_GotoDate.Text = "Aller à"
        Me.TS_GotoDate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TS_GotoDate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TSLissage
        '
        Me.TSLissage.Image = CType(resources.GetObject("TSLissage.Image"), System.Drawing.Image)
        Me.TSLissage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSLissage.Name = "TSLissage"
        Me.TSLissage.Size = New System.Drawing.Size(61, 72)
        Me.TSLissage.Text = "Lissage"
        Me.TSLissage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TSLissage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 75)
        '
        'TS_Later
        '
        Me.TS_Later.Image = CType(resources.GetObject("TS_Later.Image"), System.Drawing.Image)
        Me.TS_Later.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_Later.Name = "TS_Later"
        Me.TS_Later.Size = New System.Drawing.Size(116, 72)
        Me.TS_Later.Text = "Voir les Retards"
        Me.TS_Later.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TS_Later.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TS_Later.ToolTipText = "Voir les Retards"
        '
        'Ts_Print
        '
        Me.Ts_Print.Image = CType(resources.GetObject("Ts_Print.Image"), System.Drawing.Image)
        Me.Ts_Print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Ts_Print.Name = "Ts_Print"
        Me.Ts_Print.Size = New System.Drawing.Size(74, 72)
        Me.Ts_Print.Text = "Imprimer"
        Me.Ts_Print.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Ts_Print.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Ts_Print.ToolTipText = "Voir les Retards"
        '
        'TS_Search
        '
        Me.TS_Search.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TS_Search.BackColor = System.Drawing.SystemColors.Info
        Me.TS_Search.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.TS_Search.Name = "TS_Search"
        Me.TS_Search.Size = New System.Drawing.Size(150, 75)
        Me.TS_Search.TextBox.MinimumSize = New System.Drawing.Size(Me.TS_Search.Width, 0) ' Mono gives an empty ToolStripTextBox no width
        '
        'Ts_LblSearch
        '
        Me.Ts_LblSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Ts_LblSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Ts_LblSearch.DropDownWidth = 150
        Me.Ts_LblSearch.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Ts_LblSearch.Items.AddRange(New Object() {"Désignation", "Commentaire", "Alerte"})
        Me.Ts_LblSearch.Name = "Ts_LblSearch"
        Me.Ts_LblSearch.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.Ts_LblSearch.Size = New System.Drawing.Size(150, 75)
        Me.Ts_LblSearch.ToolTipText = "Si vous Cocher Masquer, vous ne verrez que les tâches " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "répondant aux critères de filtre, si" & _
    "non ces tâches apparaîtront" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "sur fond blanc."
        '
        'TS_Filter_Res
        '
        Me.TS_Filter_Res.Image = CType(resources.GetObject("TS_Filter_Res.Image"), System.Drawing.Image)
        Me.TS_Filter_Res.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_Filter_Res.Name = "TS_Filter_Res"
        Me.TS_Filter_Res.Size = New System.Drawing.Size(127, 72)
        Me.TS_Filter_Res.Text = "Filtrer Ressources"
        Me.TS_Filter_Res.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TS_Filter_Res.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'Pl
        '
        Me.Pl.AllowDrop = True
        Me.Pl.AutoScroll = True
        Me.Pl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pl.Location = New System.Drawing.Point(0, 60)
        Me.Pl.Name = "Pl"
        Me.Pl.Size = New System.Drawing.Size(858, 676)
        Me.Pl.TabIndex = 9
        '
        'TL
        '
        Me.TL.BackColor = System.Drawing.Color.Black
        Me.TL.Dock = System.Windows.Forms.DockStyle.Top
        Me.TL.Location = New System.Drawing.Point(0, 0)
        Me.TL.Name = "TL"
        Me.TL.Size = New System.Drawing.Size(858, 60)
        Me.TL.TabIndex = 8
        '
        'GlobalView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.SP2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "GlobalView"
        Me.Size = New System.Drawing.Size(1259, 736)
        Me.SP2.Panel1.ResumeLayout(False)
        Me.SP2.Panel2.ResumeLayout(False)
        CType(Me.SP2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SP2.ResumeLayout(False)
        Me.Pnl_HorCharge.ResumeLayout(False)
        Me.Pnl_HorCharge.PerformLayout()
        Me.CMnu.ResumeLayout(False)
        Me.Rg.ResumeLayout(False)
        Me.Rg.PerformLayout()
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SP2 As System.Windows.Forms.SplitContainer
    Friend WithEvents CMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Cmnu_AddTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cmnu_DelTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Cmnu_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cmnu_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Cmnu_CutTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cmnu_Left As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cmnu_Right As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Cmnu_Property As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cmnu_NotInPast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tp As System.Windows.Forms.ToolTip
    Friend WithEvents Pnl_HorCharge As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DTP_CH2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP_CH1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Tp1 As System.Windows.Forms.ToolTip
    Friend WithEvents Rg As RessourceGrid
    Friend WithEvents Cmnu_ScotchTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Img As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TL As TimeLine
    Friend WithEvents Pl As NewPlane
    Public WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TS_Zoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TS_Param As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents Btn_Undo As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSPrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents TS_GotoDate As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSLissage As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TS_Later As System.Windows.Forms.ToolStripButton
    Friend WithEvents Ts_Print As System.Windows.Forms.ToolStripButton
    Friend WithEvents TS_Search As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Ts_LblSearch As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TS_Filter_Res As System.Windows.Forms.ToolStripButton
    Friend WithEvents TS_Options As System.Windows.Forms.ToolStripButton

End Class
