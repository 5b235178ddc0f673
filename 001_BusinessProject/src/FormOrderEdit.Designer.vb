#Region "Minetec using directives"
Imports Minetec.Common
Imports Minetec.Components
Imports Minetec.SmartDataset
Imports Minetec.Business
#End Region

Partial Class FormOrderEdit

    ''' <summary>
    ''' Designer variable used to keep track of non-visual components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer = Nothing

    ''' <summary>
    ''' Disposes resources used by the form.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This method is required for Windows Forms designer support.
    ''' Do not change the method contents inside the source code editor. The Forms designer might
    ''' not be able to load this method if it was changed manually.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOrderEdit))
        Me.panel1 = New Minetec.Components.Panel()
        Me.btnSearchCustomer = New Minetec.Components.Button()
        Me.smartDataSetBindingSource1 = New Minetec.Components.SmartDataSetBindingSource(Me.components)
        Me.panel3 = New Minetec.Components.Panel()
        Me.txtCreatedBy = New Minetec.Components.TextBox()
        Me.txtModifiedDate = New Minetec.Components.TextBox()
        Me.txtModifiedBy = New Minetec.Components.TextBox()
        Me.txtCreatedDate = New Minetec.Components.TextBox()
        Me.lblModifiedDate = New Minetec.Components.Label()
        Me.lblCreatedBy = New Minetec.Components.Label()
        Me.lblCreatedDate = New Minetec.Components.Label()
        Me.lblModifiedBy = New Minetec.Components.Label()
        Me.lblTotal = New Minetec.Components.Label()
        Me.lblFreight = New Minetec.Components.Label()
        Me.lblTaxe = New Minetec.Components.Label()
        Me.lblSubTotal = New Minetec.Components.Label()
        Me.lblCustomerId = New Minetec.Components.Label()
        Me.lblDesignation = New Minetec.Components.Label()
        Me.lblOrderId = New Minetec.Components.Label()
        Me.txtTotal = New Minetec.Components.TextBox()
        Me.txtFreight = New Minetec.Components.TextBox()
        Me.txtTaxe = New Minetec.Components.TextBox()
        Me.txtSubTotal = New Minetec.Components.TextBox()
        Me.txtCustomerId = New Minetec.Components.TextBox()
        Me.txtDesignation = New Minetec.Components.TextBox()
        Me.txtOrderId = New Minetec.Components.TextBox()
        Me.panel2 = New Minetec.Components.Panel()
        Me.BtnCancel = New Minetec.Components.Button()
        Me.BtnOk = New Minetec.Components.Button()
        CType(Me.panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel1.SuspendLayout()
        CType(Me.panel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel3.SuspendLayout()
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.btnSearchCustomer)
        Me.panel1.Controls.Add(Me.panel3)
        Me.panel1.Controls.Add(Me.lblTotal)
        Me.panel1.Controls.Add(Me.lblFreight)
        Me.panel1.Controls.Add(Me.lblTaxe)
        Me.panel1.Controls.Add(Me.lblSubTotal)
        Me.panel1.Controls.Add(Me.lblCustomerId)
        Me.panel1.Controls.Add(Me.lblDesignation)
        Me.panel1.Controls.Add(Me.lblOrderId)
        Me.panel1.Controls.Add(Me.txtTotal)
        Me.panel1.Controls.Add(Me.txtFreight)
        Me.panel1.Controls.Add(Me.txtTaxe)
        Me.panel1.Controls.Add(Me.txtSubTotal)
        Me.panel1.Controls.Add(Me.txtCustomerId)
        Me.panel1.Controls.Add(Me.txtDesignation)
        Me.panel1.Controls.Add(Me.txtOrderId)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(667, 327)
        Me.panel1.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.panel1.StateCommon.Color1 = System.Drawing.Color.FromArgb(231, 230, 209)
        Me.panel1.StateCommon.Color2 = System.Drawing.Color.FromArgb(206, 204, 171)
        Me.panel1.StateDisabled.Color1 = System.Drawing.Color.FromArgb(231, 230, 209)
        Me.panel1.StateDisabled.Color2 = System.Drawing.Color.FromArgb(206, 204, 171)
        Me.panel1.StateNormal.Color1 = System.Drawing.Color.FromArgb(231, 230, 209)
        Me.panel1.StateNormal.Color2 = System.Drawing.Color.FromArgb(206, 204, 171)
        Me.panel1.TabIndex = 0
        '
        'btnSearchCustomer
        '
        Me.btnSearchCustomer.Location = New System.Drawing.Point(313, 64)
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.Size = New System.Drawing.Size(156, 29)
        Me.btnSearchCustomer.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.btnSearchCustomer.StateCommon.Back.Image = CType(resources.GetObject("btnSearchCustomer.StateCommon.Back.Image"), System.Drawing.Image)
        Me.btnSearchCustomer.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.btnSearchCustomer.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.btnSearchCustomer.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.btnSearchCustomer.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchCustomer.StateCommon.Content.ShortText.TextH = CType(1, Minetec.Components.Toolkit.PaletteRelativeAlign)
        Me.btnSearchCustomer.StateCommon.Content.ShortText.TextV = CType(1, Minetec.Components.Toolkit.PaletteRelativeAlign)
        Me.btnSearchCustomer.TabIndex = 24
        Me.btnSearchCustomer.Values.Text = "°°°"
        AddHandler Me.btnSearchCustomer.Click, AddressOf Me.BtnSearchCustomerClick
        '
        'smartDataSetBindingSource1
        '
        Me.smartDataSetBindingSource1.SmartDataSetSource = "Business\SmartDatasets\Orders.xsds"
        '
        'panel3
        '
        Me.panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel3.Controls.Add(Me.txtCreatedBy)
        Me.panel3.Controls.Add(Me.txtModifiedDate)
        Me.panel3.Controls.Add(Me.txtModifiedBy)
        Me.panel3.Controls.Add(Me.txtCreatedDate)
        Me.panel3.Controls.Add(Me.lblModifiedDate)
        Me.panel3.Controls.Add(Me.lblCreatedBy)
        Me.panel3.Controls.Add(Me.lblCreatedDate)
        Me.panel3.Controls.Add(Me.lblModifiedBy)
        Me.panel3.Location = New System.Drawing.Point(0, 220)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(664, 67)
        Me.panel3.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.panel3.StateCommon.Color1 = System.Drawing.Color.FromArgb(231, 230, 209)
        Me.panel3.StateCommon.Color2 = System.Drawing.Color.FromArgb(206, 204, 171)
        Me.panel3.StateCommon.ColorStyle = CType(14, Minetec.Components.Toolkit.PaletteColorStyle)
        Me.panel3.TabIndex = 23
        '
        'txtCreatedBy
        '
        Me.txtCreatedBy.Enabled = False
        Me.txtCreatedBy.Location = New System.Drawing.Point(126, 35)
        Me.txtCreatedBy.Name = "txtCreatedBy"
        Me.txtCreatedBy.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtCreatedBy.Size = New System.Drawing.Size(186, 20)
        Me.txtCreatedBy.SmartBindings = CType(resources.GetObject("txtCreatedBy.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtCreatedBy.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtCreatedBy.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCreatedBy.TabIndex = 4
        '
        'txtModifiedDate
        '
        Me.txtModifiedDate.Enabled = False
        Me.txtModifiedDate.Location = New System.Drawing.Point(423, 12)
        Me.txtModifiedDate.Name = "txtModifiedDate"
        Me.txtModifiedDate.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtModifiedDate.Size = New System.Drawing.Size(186, 20)
        Me.txtModifiedDate.SmartBindings = CType(resources.GetObject("txtModifiedDate.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtModifiedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtModifiedDate.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModifiedDate.TabIndex = 5
        Me.txtModifiedDate.TabStop = False
        '
        'txtModifiedBy
        '
        Me.txtModifiedBy.Enabled = False
        Me.txtModifiedBy.Location = New System.Drawing.Point(423, 35)
        Me.txtModifiedBy.Name = "txtModifiedBy"
        Me.txtModifiedBy.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtModifiedBy.Size = New System.Drawing.Size(186, 20)
        Me.txtModifiedBy.SmartBindings = CType(resources.GetObject("txtModifiedBy.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtModifiedBy.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtModifiedBy.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModifiedBy.TabIndex = 6
        '
        'txtCreatedDate
        '
        Me.txtCreatedDate.Enabled = False
        Me.txtCreatedDate.Location = New System.Drawing.Point(126, 12)
        Me.txtCreatedDate.Name = "txtCreatedDate"
        Me.txtCreatedDate.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtCreatedDate.Size = New System.Drawing.Size(186, 20)
        Me.txtCreatedDate.SmartBindings = CType(resources.GetObject("txtCreatedDate.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtCreatedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtCreatedDate.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCreatedDate.TabIndex = 3
        Me.txtCreatedDate.TabStop = False
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Enabled = False
        Me.lblModifiedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifiedDate.Location = New System.Drawing.Point(338, 9)
        Me.lblModifiedDate.Name = "lblModifiedDate"
        Me.lblModifiedDate.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblModifiedDate.Size = New System.Drawing.Size(60, 19)
        Me.lblModifiedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblModifiedDate.StateCommon.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifiedDate.TabIndex = 19
        Me.lblModifiedDate.Values.Text = "Modifié le"
        '
        'lblCreatedBy
        '
        Me.lblCreatedBy.Enabled = False
        Me.lblCreatedBy.Location = New System.Drawing.Point(71, 35)
        Me.lblCreatedBy.Name = "lblCreatedBy"
        Me.lblCreatedBy.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblCreatedBy.Size = New System.Drawing.Size(27, 19)
        Me.lblCreatedBy.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblCreatedBy.StateCommon.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreatedBy.TabIndex = 3
        Me.lblCreatedBy.Values.Text = "par"
        '
        'lblCreatedDate
        '
        Me.lblCreatedDate.Enabled = False
        Me.lblCreatedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreatedDate.Location = New System.Drawing.Point(51, 12)
        Me.lblCreatedDate.Name = "lblCreatedDate"
        Me.lblCreatedDate.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblCreatedDate.Size = New System.Drawing.Size(45, 19)
        Me.lblCreatedDate.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblCreatedDate.StateCommon.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreatedDate.TabIndex = 20
        Me.lblCreatedDate.Values.Text = "Créé le"
        '
        'lblModifiedBy
        '
        Me.lblModifiedBy.Enabled = False
        Me.lblModifiedBy.Location = New System.Drawing.Point(375, 32)
        Me.lblModifiedBy.Name = "lblModifiedBy"
        Me.lblModifiedBy.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblModifiedBy.Size = New System.Drawing.Size(27, 19)
        Me.lblModifiedBy.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblModifiedBy.StateCommon.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifiedBy.TabIndex = 3
        Me.lblModifiedBy.Values.Text = "par"
        '
        'lblTotal
        '
        Me.lblTotal.Location = New System.Drawing.Point(12, 168)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblTotal.Size = New System.Drawing.Size(81, 19)
        Me.lblTotal.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblTotal.TabIndex = 3
        Me.lblTotal.Values.Text = "Montant Total"
        '
        'lblFreight
        '
        Me.lblFreight.Location = New System.Drawing.Point(12, 142)
        Me.lblFreight.Name = "lblFreight"
        Me.lblFreight.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblFreight.Size = New System.Drawing.Size(31, 19)
        Me.lblFreight.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblFreight.TabIndex = 3
        Me.lblFreight.Values.Text = "Port"
        '
        'lblTaxe
        '
        Me.lblTaxe.Location = New System.Drawing.Point(12, 116)
        Me.lblTaxe.Name = "lblTaxe"
        Me.lblTaxe.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblTaxe.Size = New System.Drawing.Size(33, 19)
        Me.lblTaxe.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblTaxe.TabIndex = 3
        Me.lblTaxe.Values.Text = "Taxe"
        '
        'lblSubTotal
        '
        Me.lblSubTotal.Location = New System.Drawing.Point(12, 90)
        Me.lblSubTotal.Name = "lblSubTotal"
        Me.lblSubTotal.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblSubTotal.Size = New System.Drawing.Size(70, 19)
        Me.lblSubTotal.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblSubTotal.TabIndex = 3
        Me.lblSubTotal.Values.Text = "Montant HT"
        '
        'lblCustomerId
        '
        Me.lblCustomerId.Location = New System.Drawing.Point(12, 64)
        Me.lblCustomerId.Name = "lblCustomerId"
        Me.lblCustomerId.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblCustomerId.Size = New System.Drawing.Size(66, 19)
        Me.lblCustomerId.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblCustomerId.TabIndex = 3
        Me.lblCustomerId.Values.Text = "Code client"
        '
        'lblDesignation
        '
        Me.lblDesignation.Location = New System.Drawing.Point(12, 38)
        Me.lblDesignation.Name = "lblDesignation"
        Me.lblDesignation.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblDesignation.Size = New System.Drawing.Size(70, 19)
        Me.lblDesignation.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblDesignation.TabIndex = 3
        Me.lblDesignation.Values.Text = "Désignation"
        '
        'lblOrderId
        '
        Me.lblOrderId.Location = New System.Drawing.Point(12, 12)
        Me.lblOrderId.Name = "lblOrderId"
        Me.lblOrderId.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.lblOrderId.Size = New System.Drawing.Size(96, 19)
        Me.lblOrderId.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.lblOrderId.TabIndex = 3
        Me.lblOrderId.Values.Text = "Code commande"
        '
        'txtTotal
        '
        Me.txtTotal.Location = New System.Drawing.Point(126, 168)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(186, 22)
        Me.txtTotal.SmartBindings = CType(resources.GetObject("txtTotal.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtTotal.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtTotal.StateActive.Border.Color1 = System.Drawing.Color.Black
        Me.txtTotal.StateActive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.txtTotal.TabIndex = 6
        '
        'txtFreight
        '
        Me.txtFreight.Location = New System.Drawing.Point(126, 142)
        Me.txtFreight.Name = "txtFreight"
        Me.txtFreight.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtFreight.Size = New System.Drawing.Size(186, 22)
        Me.txtFreight.SmartBindings = CType(resources.GetObject("txtFreight.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtFreight.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtFreight.TabIndex = 5
        '
        'txtTaxe
        '
        Me.txtTaxe.Location = New System.Drawing.Point(126, 116)
        Me.txtTaxe.Name = "txtTaxe"
        Me.txtTaxe.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtTaxe.Size = New System.Drawing.Size(186, 22)
        Me.txtTaxe.SmartBindings = CType(resources.GetObject("txtTaxe.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtTaxe.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtTaxe.TabIndex = 4
        '
        'txtSubTotal
        '
        Me.txtSubTotal.Location = New System.Drawing.Point(126, 90)
        Me.txtSubTotal.Name = "txtSubTotal"
        Me.txtSubTotal.Size = New System.Drawing.Size(186, 22)
        Me.txtSubTotal.SmartBindings = CType(resources.GetObject("txtSubTotal.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtSubTotal.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtSubTotal.StateActive.Border.Color1 = System.Drawing.Color.Black
        Me.txtSubTotal.StateActive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.txtSubTotal.TabIndex = 3
        '
        'txtCustomerId
        '
        Me.txtCustomerId.Location = New System.Drawing.Point(126, 64)
        Me.txtCustomerId.Name = "txtCustomerId"
        Me.txtCustomerId.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtCustomerId.Size = New System.Drawing.Size(186, 22)
        Me.txtCustomerId.SmartBindings = CType(resources.GetObject("txtCustomerId.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtCustomerId.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtCustomerId.TabIndex = 2
        '
        'txtDesignation
        '
        Me.txtDesignation.Location = New System.Drawing.Point(126, 38)
        Me.txtDesignation.Name = "txtDesignation"
        Me.txtDesignation.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtDesignation.Size = New System.Drawing.Size(473, 22)
        Me.txtDesignation.SmartBindings = CType(resources.GetObject("txtDesignation.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtDesignation.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtDesignation.TabIndex = 1
        '
        'txtOrderId
        '
        Me.txtOrderId.Location = New System.Drawing.Point(126, 12)
        Me.txtOrderId.Name = "txtOrderId"
        Me.txtOrderId.PaletteMode = CType(5, Minetec.Components.Toolkit.PaletteMode)
        Me.txtOrderId.Size = New System.Drawing.Size(186, 22)
        Me.txtOrderId.SmartBindings = CType(resources.GetObject("txtOrderId.SmartBindings"), Minetec.Components.SmartBindings)
        Me.txtOrderId.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.txtOrderId.TabIndex = 0
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.BtnCancel)
        Me.panel2.Controls.Add(Me.BtnOk)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel2.Location = New System.Drawing.Point(0, 290)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(667, 37)
        Me.panel2.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.panel2.StateCommon.Color1 = System.Drawing.Color.FromArgb(206, 204, 171)
        Me.panel2.StateDisabled.Color1 = System.Drawing.Color.FromArgb(206, 204, 171)
        Me.panel2.StateNormal.Color1 = System.Drawing.Color.FromArgb(206, 204, 171)
        Me.panel2.TabIndex = 1
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.ButtonStyle = CType(8, Minetec.Components.Toolkit.ButtonStyle)
        Me.BtnCancel.Location = New System.Drawing.Point(596, 3)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
        Me.BtnCancel.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.BtnCancel.StateCommon.Border.ColorStyle = CType(43, Minetec.Components.Toolkit.PaletteColorStyle)
        Me.BtnCancel.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnCancel.StateNormal.Back.Image = CType(resources.GetObject("BtnCancel.StateNormal.Back.Image"), System.Drawing.Image)
        Me.BtnCancel.StateNormal.Back.ImageStyle = CType(5, Minetec.Components.Toolkit.PaletteImageStyle)
        Me.BtnCancel.StateNormal.Border.Color1 = System.Drawing.Color.DimGray
        Me.BtnCancel.StateNormal.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnCancel.StateNormal.Border.Rounding = 5
        Me.BtnCancel.StateNormal.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.BtnCancel.StateNormal.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.StateNormal.Content.ShortText.TextH = CType(1, Minetec.Components.Toolkit.PaletteRelativeAlign)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Values.Text = "Annuler"
        AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.ButtonStyle = CType(8, Minetec.Components.Toolkit.ButtonStyle)
        Me.BtnOk.Location = New System.Drawing.Point(511, 3)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 32)
        Me.BtnOk.SmartDataSetBinding = Me.smartDataSetBindingSource1
        Me.BtnOk.StateCommon.Back.Image = CType(resources.GetObject("BtnOk.StateCommon.Back.Image"), System.Drawing.Image)
        Me.BtnOk.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.BtnOk.StateCommon.Border.ColorStyle = CType(43, Minetec.Components.Toolkit.PaletteColorStyle)
        Me.BtnOk.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.BtnOk.StateCommon.Border.Rounding = 5
        Me.BtnOk.StateNormal.Back.ImageStyle = CType(5, Minetec.Components.Toolkit.PaletteImageStyle)
        Me.BtnOk.StateNormal.Content.ShortText.Color1 = System.Drawing.Color.White
        Me.BtnOk.StateNormal.Content.ShortText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.StateNormal.Content.ShortText.TextH = CType(1, Minetec.Components.Toolkit.PaletteRelativeAlign)
        Me.BtnOk.TabIndex = 0
        Me.BtnOk.Values.Text = "Valider"
        AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
        '
        'FormOrderEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(667, 327)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormOrderEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.StateActive.Back.Color1 = System.Drawing.Color.Silver
        Me.StateActive.Back.Color2 = System.Drawing.Color.Silver
        Me.StateActive.Back.ColorStyle = CType(9, Minetec.Components.Toolkit.PaletteColorStyle)
        Me.StateActive.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateActive.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateActive.Header.Back.Color1 = System.Drawing.Color.Silver
        Me.StateActive.Header.Back.Color2 = System.Drawing.Color.Silver
        Me.StateActive.Header.Back.ColorStyle = CType(9, Minetec.Components.Toolkit.PaletteColorStyle)
        Me.StateActive.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateActive.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateActive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Back.Color1 = System.Drawing.Color.Silver
        Me.StateCommon.Back.Color2 = System.Drawing.Color.Silver
        Me.StateCommon.Back.ColorStyle = CType(9, Minetec.Components.Toolkit.PaletteColorStyle)
        Me.StateCommon.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Back.Color1 = System.Drawing.Color.Gainsboro
        Me.StateCommon.Header.Back.Color2 = System.Drawing.Color.LightGray
        Me.StateCommon.Header.Back.ColorStyle = CType(9, Minetec.Components.Toolkit.PaletteColorStyle)
        Me.StateCommon.Header.Border.Color1 = System.Drawing.Color.DimGray
        Me.StateCommon.Header.Border.DrawBorders = CType((((Minetec.Components.Toolkit.PaletteDrawBorders.Top Or Minetec.Components.Toolkit.PaletteDrawBorders.Bottom) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Left) _
            Or Minetec.Components.Toolkit.PaletteDrawBorders.Right), Minetec.Components.Toolkit.PaletteDrawBorders)
        Me.StateCommon.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateInactive.Header.Content.ShortText.Color1 = System.Drawing.Color.DarkRed
        Me.Text = "Entête de commande"
        AddHandler Me.Load, AddressOf Me.FormOrderEditLoad
        CType(Me.panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        CType(Me.panel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel3.ResumeLayout(False)
        Me.panel3.PerformLayout()
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private btnSearchCustomer As Minetec.Components.Button
    Private smartDataSetBindingSource1 As Minetec.Components.SmartDataSetBindingSource
    Private txtOrderId As Minetec.Components.TextBox
    Private txtDesignation As Minetec.Components.TextBox
    Private txtCustomerId As Minetec.Components.TextBox
    Private txtSubTotal As Minetec.Components.TextBox
    Private txtTaxe As Minetec.Components.TextBox
    Private txtFreight As Minetec.Components.TextBox
    Private txtTotal As Minetec.Components.TextBox
    Private lblOrderId As Minetec.Components.Label
    Private lblDesignation As Minetec.Components.Label
    Private lblCustomerId As Minetec.Components.Label
    Private lblSubTotal As Minetec.Components.Label
    Private lblTaxe As Minetec.Components.Label
    Private lblFreight As Minetec.Components.Label
    Private lblTotal As Minetec.Components.Label
    Private lblModifiedBy As Minetec.Components.Label
    Private lblCreatedDate As Minetec.Components.Label
    Private lblCreatedBy As Minetec.Components.Label
    Private lblModifiedDate As Minetec.Components.Label
    Private txtCreatedDate As Minetec.Components.TextBox
    Private txtModifiedBy As Minetec.Components.TextBox
    Private txtModifiedDate As Minetec.Components.TextBox
    Private txtCreatedBy As Minetec.Components.TextBox
    Private panel3 As Minetec.Components.Panel
    Private BtnOk As Minetec.Components.Button
    Private BtnCancel As Minetec.Components.Button
    Private panel2 As Minetec.Components.Panel
    Private panel1 As Minetec.Components.Panel
End Class
