Imports System.Windows.Forms
Imports Minetec.Common
Imports Minetec.Components
Imports Minetec.Components.Toolkit
Imports Minetec.SmartDataset
Imports System.Drawing

Public Class ClsBindingControlLookUp

    ''' <summary>
    ''' Pixel widths given to the Key and Text grid columns in ReInitGrid. The first column is then
    ''' widened or narrowed to match the control, so only the second column keeps one of these
    ''' values.
    ''' </summary>
    Private Const KeyWidth As Integer = 100
    Private Const TextWidth As Integer = 300

    ''' <summary>
    '''   formulaire utilisé pour afficher la grid
    ''' </summary>
    ''' <remarks></remarks>
    Private formGrid As Form

    ''' <summary>
    '''   Contrôle courant
    ''' </summary>
    ''' <remarks></remarks>
    Private _ControlCurrent As Control

    ''' <summary>
    '''   bouton affichant la liste sur le formulaire conteneur
    ''' </summary>
    ''' <remarks></remarks>
    Public BtnDisplayList As Minetec.Components.Button

    ''' <summary>
    '''   Formulaire conteneur
    ''' </summary>
    ''' <remarks></remarks>
    Private _objform As Form

    ''' <summary>
    '''   Control conteneur ou est contenu le control courant
    ''' </summary>
    ''' <remarks></remarks>
    Private _Conteneur As Control

    ''' <summary>
    '''   Définit la source de Données avec laquel le control est en link de data
    ''' </summary>
    ''' <remarks></remarks>
    Private ObjSmartBindingSource As New SmartBindingSource()

    ''' <summary>
    '''   datagridview affichant la liste déroulante
    ''' </summary>
    ''' <remarks></remarks>
    Private ObjDatagridView As Minetec.Components.DataGridView

    ''' <summary>
    '''   Source de données pour la liste déroulante autocomplétion
    ''' </summary>
    ''' <remarks></remarks>
    Private _DataSourceForAutoCompletion As DataView

    ''' <summary>
    '''   Source de données pour la liste déroulante de choix de l'enregistrement
    ''' </summary>
    ''' <remarks></remarks>
    Private _DataSourceForGridCache As New Dictionary(Of Long, DataView)
    ''' <summary>
    ''' The cached view bound to the grid for the current control, taken from
    ''' _DataSourceForGridCache whenever ControlCurrent switches to a control with a linked field.
    ''' </summary>
    Private _DataSourceForDispay As DataView

    ''' <summary>
    ''' Rewritten on every read of ColumnsDisplay, so it always reflects the field that is current
    ''' at that moment.
    ''' </summary>
    Private _ColumnDisplay As String = ""

    ''' <summary>
    ''' donnée smartdata ayant un link avec le control courant
    ''' </summary>
    ''' <remarks></remarks>
    Private _SmartDataOfControlCurrent As ISmartData


#Region "Constructor"

    ''' <summary>
    ''' Resolves the owning form: the container itself when it is a Form, otherwise the form found
    ''' above it. The container must already sit on a form, because InitObjets adds the button to
    ''' FormParent. This overload hooks no control handlers.
    ''' </summary>
    Public Sub New(pConteneur As Control)
        Me._Conteneur = pConteneur
        If TypeOf pConteneur Is Form Then
            _objform = CType(pConteneur, Form)
        Else
            _objform = pConteneur.FindForm()
        End If
        InitObjets()
    End Sub

    ''' <summary>
    ''' With AllControlsInConteneur set, handlers are hooked before InitObjets runs; they only fire
    ''' later, once the button and grid exist.
    ''' </summary>
    Public Sub New(pConteneur As Control, AllControlsInConteneur As Boolean)
        Me._Conteneur = pConteneur
        If TypeOf pConteneur Is Form Then
            _objform = CType(pConteneur, Form)
        Else
            _objform = pConteneur.FindForm()
        End If
        ' TopMost is cleared here, in DisplayList and in both Enter handlers, while DisplayList
        ' sets it on the grid form, so when the grid is shown only the grid form is marked
        ' TopMost.
        If Me.FormParent.TopMost Then Me.FormParent.TopMost = False
        If AllControlsInConteneur Then
            ' Linked text boxes in the container get the lookup handlers, and other controls get
            ' the reset handlers.
            AddControlsBindingWihtDataLink(_Conteneur)
            ' The second walk covers the whole form but leaves linked boxes alone, so controls
            ' outside the container also close the lookup on entry. AddHandlerControlAutre removes
            ' before adding, so a control reached by both walks is hooked once.
            AddHandlerControlsNotBindingWihtDataLink(Me.FormParent)
        End If

        InitObjets()

    End Sub
#End Region

#Region "Propriétés modifiable ou non"

    ''' <summary>
    '''   Accède au control courant ( le control ayant le Focus)
    ''' </summary>
    ''' <value> le control</value>
    ''' <returns> le control</returns>
    ''' <remarks></remarks>
    Public Property ControlCurrent As Control
        Get
            Return _ControlCurrent
        End Get
        Set(value As Control)
            Dim BChangerControl As Boolean = False
            ' Starting from no control, or from one without a linked field, always rebuilds, even
            ' when value is the same control.
            BChangerControl = _ControlCurrent Is Nothing OrElse SmartDataOfControlCurrent Is Nothing
            ' Rebuild when moving to a different control, or to Nothing.
            If Not BChangerControl Then BChangerControl = _ControlCurrent IsNot value
            If Not BChangerControl Then
                ' Same control: rebuild only if its linked field now has a
                ' different Uri from the current one.
                Dim _SdControlOwner As ISmartData = GetSmartDataAyantLink(value)
                If Not _SdControlOwner Is Nothing Then BChangerControl = _SdControlOwner.Uri <> SmartDataOfControlCurrent.Uri
            End If
            ' Handlers come off the old control and the binding source first, so that clearing
            ' DataSource and Filter does not fire ControlTextChanged or the position handler for
            ' the wrong control.
            If BChangerControl Then
                RemoveHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
                RemoveHandler ObjDatagridView.CellClick, AddressOf DataGridViewCellClick
                If Not _ControlCurrent Is Nothing Then
                    '   enlever les handlers existant 
                    RemoveHandler _ControlCurrent.TextChanged, AddressOf ControlTextChanged
                    RemoveHandler _ControlCurrent.Leave, AddressOf ControlLeave
                    If Not ObjSmartBindingSource Is Nothing Then
                        ObjSmartBindingSource.DataSource = Nothing
                        ObjSmartBindingSource.Filter = ""
                    End If
                End If

                _ControlCurrent = value
                _SmartDataOfControlCurrent = GetSmartDataAyantLink(_ControlCurrent)
                ' sauvegarder les données de la grid associé au control courant
                If Not _SmartDataOfControlCurrent Is Nothing Then
                    ' SignatureSmartData returns the result of Long.GetHashCode, an Integer
                    ' widened to Long, so CInt cannot overflow here. Identical dataset values and
                    ' the same field Uri give the same key and reuse the view; changing any value
                    ' in the dataset tree normally gives a new key and a freshly built view.
                    Dim signature As Integer = CInt(Me.SignatureSmartData)
                    If Not _DataSourceForGridCache.ContainsKey(signature) Then
                        Me._DataSourceForGridCache(signature) = New DataView(Me.CreateDataSource(Me.SmartDataOfControlCurrent, Me.ColumnsDisplay))
                    End If
                    _DataSourceForDispay = _DataSourceForGridCache(signature)
                    '   initialiser et définir le nouveau datasource pour la grid
                    ReInitGrid(_ControlCurrent)
                End If

                Try
                    ' The handlers are re-added only after the new data source is in place, so the
                    ' rebinding above does not trigger them.
                    AddHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
                    AddHandler ObjDatagridView.CellClick, AddressOf DataGridViewCellClick

                    If Not _ControlCurrent Is Nothing Then
                        ' reajouter les handlers existant 
                        AddHandler _ControlCurrent.TextChanged, AddressOf ControlTextChanged
                        AddHandler _ControlCurrent.Leave, AddressOf ControlLeave
                    End If

                Catch
                End Try

            End If
            ' Any assignment, including Nothing or the same control, hides the grid and shows the
            ' button; ControlsAutresEnter hides the button again right after assigning Nothing.
            formGrid.Visible = False
            Me.BtnDisplayList.Visible = True
            _ControlCurrent = value
        End Set
    End Property

    ''' <summary>
    '''   formulaire conteneur ou se trouve tous les controls concernés
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FormParent As Form
        Get
            Return _objform
        End Get
    End Property

    ''' <summary>
    ''' Control conteneur ou est contenu le control Current et tous les autres Controls concernés
    ''' </summary>
    ''' <value></value>
    ''' <returns>control</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Conteneur As Control
        Get
            Return _Conteneur
        End Get
    End Property

#End Region

#Region "Binding d'un control avec une liste"

    ''' <summary>
    '''   Modifier le control courant lors d'un changement de position de lignes dans la liste
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ObjSmartBindingSourcePositionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs on each row change of the shared binding source; with no current control there is
        ' nothing to follow.
        If ControlCurrent Is Nothing Then Exit Sub

        ' TextChanged is detached for the body so that anything written to the control here is not
        ' turned back into a filter.
        RemoveHandler ControlCurrent.TextChanged, AddressOf ControlTextChanged

        Try
            If Not (formGrid.Visible) OrElse ObjSmartBindingSource.Position = -1 Then
            Else
            End If
        Catch
        Finally
        End Try

        AddHandler ControlCurrent.TextChanged, AddressOf ControlTextChanged

    End Sub

#End Region


#Region "Initialisation des Objths de la classe"

    ''' <summary>
    ''' initialise les event des énements du formulaire conteneur
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitEvenenementFormConteneur() 'evenement associé au formulaire conteneur
        ' These are hooked once, when the grid is first created. Deactivation closes the grid
        ' unless it has taken focus, and moving the form keeps the grid under the current control.
        AddHandler FormParent.Deactivate, AddressOf formDeactivate
        AddHandler FormParent.Activated, AddressOf formActivate
        AddHandler FormParent.Click, AddressOf formActivate
        AddHandler FormParent.Move, AddressOf formMove
    End Sub

    ''' <summary>
    '''   initialise le datagridview
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub initDatagridView()
        ' Runs on every InitObjets call. The first call builds the grid form; later calls unbind
        ' and hide the existing grid so it can be reused.
        If Not ObjSmartBindingSource.DataSource Is Nothing Then
            RemoveHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
        End If
        If ObjDatagridView IsNot Nothing Then
            ObjDatagridView.DataSource = CObj(Nothing)
            ObjSmartBindingSource.DataSource = Nothing
            formGrid.Visible = False
        Else
            ' The grid lives on its own top-level borderless form, so the list can extend past the
            ' parent form's edges; it is therefore placed in screen coordinates.
            formGrid = New Form
            formGrid.SuspendLayout()
            formGrid.FormBorderStyle = FormBorderStyle.None
            ' These are initial sizes only; ReInitGrid sets the grid width and sizes the form from
            ' the grid and its column widths.
            formGrid.Size = New Size(319, 151)

            ObjDatagridView = New Minetec.Components.DataGridView
            ObjDatagridView.AllowUserToAddRows = (False)
            ObjDatagridView.AllowUserToDeleteRows = (False)
            ObjDatagridView.AllowUserToResizeColumns = (False)
            ObjDatagridView.AllowUserToResizeRows = (False)
            ' No headers, read-only cells, a single full-row selection and no tab stop make the
            ' grid behave like a drop-down list rather than an editor.
            ObjDatagridView.ColumnHeadersVisible = (False)
            ObjDatagridView.Dock = DockStyle.Fill
            ObjDatagridView.Location = New Point(0, 0)
            ObjDatagridView.MultiSelect = (False)
            ObjDatagridView.Name = "ObjDatagridView"
            ObjDatagridView.ReadOnly = (True)
            ObjDatagridView.RowHeadersWidth = (4)
            ObjDatagridView.SelectionMode = (DataGridViewSelectionMode.FullRowSelect)
            ObjDatagridView.ShowCellErrors = (False)
            ObjDatagridView.ShowRowErrors = (False)
            ObjDatagridView.Size = New Size(951, 424)
            ObjDatagridView.StateCommon.Background.Color1 = (Color.White)
            ObjDatagridView.StateCommon.Background.Color2 = (Color.LightGray)
            ObjDatagridView.StateCommon.Background.ColorAlign = (PaletteRectangleAlign.Local)
            ObjDatagridView.StateCommon.Background.ColorStyle = (PaletteColorStyle.GlassVertical)
            ObjDatagridView.StateCommon.BackStyle = (PaletteBackStyle.GridBackgroundSheet)
            ObjDatagridView.StateCommon.DataCell.Back.Color1 = (Color.Gray)
            ObjDatagridView.StateCommon.DataCell.Back.Color2 = (Color.White)
            ObjDatagridView.StateCommon.DataCell.Back.ColorStyle =
                (PaletteColorStyle.Solid)
            ObjDatagridView.StateCommon.DataCell.Border.Draw = InheritBool.True
            ObjDatagridView.StateCommon.DataCell.Border.DrawBorders =
                PaletteDrawBorders.None
            ObjDatagridView.TabIndex = (5)
            ObjDatagridView.TabStop = (False)
            ' The columns come from the bound DataView's table, whose columns are those named by
            ' ColumnsDisplay, so the bound field shows first.
            ObjDatagridView.AutoGenerateColumns = (True)
            ObjDatagridView.RowsDefaultCellStyle.SelectionBackColor = Color.White

            formGrid.Controls.Add(ObjDatagridView)

            formGrid.ResumeLayout()
            formGrid.Visible = (False)
            ' Clicking anywhere outside the grid form deactivates it, and this handler then hides
            ' it.
            AddHandler formGrid.Deactivate, AddressOf formGridDeactivate
            AddHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
            InitEvenenementFormConteneur()
        End If
    End Sub

    ''' <summary>
    '''  initialiser le bouton d'affichage de la liste
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitBtnDisplayList()
        ' The button is created once; the Exit keeps repeated InitObjets calls (one per
        ' ReInitGrid) from adding more buttons to the form.
        If Not BtnDisplayList Is Nothing Then Exit Sub

        BtnDisplayList = New Minetec.Components.Button()

        BtnDisplayList.ButtonStyle = Minetec.Components.Toolkit.ButtonStyle.SoftGray
        ' This location and size are placeholders; ReInitGrid makes the button a square as tall as
        ' the control and places it inside the control's right end.
        BtnDisplayList.Location = New Point(128, 119)
        BtnDisplayList.Name = "BtnDisplayList"
        BtnDisplayList.Size = New Size(24, 24)
        BtnDisplayList.TabStop = (False)
        BtnDisplayList.Values.Text = "+"
        BtnDisplayList.StateCommon.Border.Color1 = Color.Indigo
        BtnDisplayList.StateCommon.Border.Color2 = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        BtnDisplayList.StateCommon.Border.ColorAlign = PaletteRectangleAlign.Control
        BtnDisplayList.StateCommon.Border.ColorStyle = PaletteColorStyle.RoundedShadow
        BtnDisplayList.StateCommon.Border.Draw = InheritBool.True
        BtnDisplayList.StateCommon.Border.DrawBorders = PaletteDrawBorders.All
        BtnDisplayList.StateCommon.Border.Rounding = 2
        BtnDisplayList.StateCommon.Border.Width = 2
        BtnDisplayList.Visible = (False)
        ' The button belongs to the form, not the container, so its location is in form client
        ' coordinates, which ReInitGrid converts to.
        FormParent.Controls.Add(BtnDisplayList)
        AddHandler BtnDisplayList.Click, AddressOf BtnDisplayListClick
    End Sub

#End Region

#Region "Handlers of events for form parent and form grid"

    Private Sub formActivate(sender As Object, e As EventArgs)
    End Sub

    Private Sub formGridDeactivate(sender As Object, e As EventArgs)
        Try
            ' Errors are swallowed so that a deactivation arriving during setup or teardown cannot
            ' raise.
            If formGrid.Visible Then formGrid.Visible = False
        Catch
        End Try
    End Sub

    Private Sub formDeactivate(sender As Object, e As EventArgs)
        Try
            ' DoEvents lets pending focus messages run first, so Focused reflects where focus
            ' actually went.
            Application.DoEvents()
            ' Activating the grid form deactivates the parent; when the grid now holds focus, that
            ' is the cause, so the list stays open and only focus is moved onto the grid itself.
            If formGrid.Focused OrElse ObjDatagridView.Focused Then
                If Not ObjDatagridView.Focused Then ObjDatagridView.Focus()
                Debug.Print("objDatagridView.Focused ")
                Exit Sub
            End If
        Catch
        End Try
        Try
            ' Any other deactivation, such as switching to another window, closes the list.
            If formGrid.Visible Then formGrid.Visible = False
        Catch
        End Try
    End Sub

    Public Sub formMove(ByVal sender As Object, ByVal e As EventArgs)
        If ControlCurrent Is Nothing Then Exit Sub
        ' The point is the control's bottom-left corner in its parent's coordinates. For example,
        ' a box at (10,40) with height 20 gives (10,60), which is then converted to screen
        ' coordinates for the top-level grid form.
        Dim pl As New Point(ControlCurrent.Location.X, ControlCurrent.Location.Y + ControlCurrent.Size.Height)
        formGrid.Location = ControlCurrent.Parent.PointToScreen(pl)
    End Sub

    Private Sub ConteneurLostFocus(ByVal sender As Object, ByVal e As EventArgs)
        BtnDisplayList.Visible = False
    End Sub

    ''' <summary>
    '''   Associer on handler à tous les controls contenu dans ce control
    ''' </summary>
    ''' <param name="control"></param>
    ''' <remarks></remarks>
    Public Sub AddControlsBindingWihtDataLink(ByVal control As Control)
        'si textBox
        ' vérifier si control avec Link de data alors handler particulier
        ' sinon handler Autre
        If control.GetType().Name.Contains(("TextBox")) Then
            ' A type counts as a text box when its name contains TextBox. Either branch exits, so
            ' the children of a text box are never visited.
            If (ControlAyantLink(control)) Then
                AddhandleControl(control)
                Exit Sub
            Else
                AddHandlerControlAutre(control)
                Exit Sub
            End If
        Else
            ' Controls whose type name contains Group get no handler, so entering a group box does
            ' not close the lookup, but their children are still walked below.
            If Not control.GetType().Name.Contains(("Group")) Then
                AddHandlerControlAutre(control)
            End If
        End If
        'Parcourir les childs
        For Each ctrlChild As Control In control.Controls
            AddControlsBindingWihtDataLink(ctrlChild)
        Next
    End Sub

    ''' <summary>
    ''' This is the same walk as above, except that linked text boxes are skipped. Because of that,
    ''' it can be run over the whole form without disturbing the lookup fields.
    ''' </summary>
    Public Sub AddHandlerControlsNotBindingWihtDataLink(ByVal control As Control)
        'si textBox
        ' vérifier si control avec Link de data alors pas de handler
        If control.GetType().Name.Contains(("TextBox")) Then
            If ControlAyantLink(control) Then
                Exit Sub
            Else
                AddHandlerControlAutre(control)
                Exit Sub
            End If
        Else
            If Not control.GetType().Name.Contains(("Group")) Then
                AddHandlerControlAutre(control)
            End If
        End If
        'Parcourir les childs
        For Each ctrlChild As Control In control.Controls
            AddHandlerControlsNotBindingWihtDataLink(ctrlChild)
        Next
    End Sub

    ''' <summary>
    '''   le control passé en parametre a-t'il un link de data dans le smartdataset
    ''' </summary>
    ''' <param name="Control">Control</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Function ControlAyantLink(ByVal Control As Control) As Boolean
        'renvoie vrai si control a un link de data
        If Not GetSmartDataAyantLink(Control) Is Nothing Then Return True
        Return False
    End Function

    ''' <summary>
    '''   récupère smartData ayant un link avec le Contrôle passé en parametre
    ''' </summary>
    ''' <param name="Control">control</param>
    ''' <returns>isData</returns>
    ''' <remarks></remarks>
    Function GetSmartDataAyantLink(ByVal Control As Control) As ISmartData
        ' The first binding that qualifies wins. Its DataSource type must be named exactly
        ' SmartData, the field must be named Key or Text, and the field's data type or that type's
        ' parent must have smart keys. A box bound to a field named Code, an unbound box, or any
        ' error all give Nothing, and such a box is treated as an ordinary control.
        Try
            If Control Is Nothing Then Return Nothing
            For Each bindingControl As Binding In Control.DataBindings
                If Not bindingControl.DataSource Is Nothing AndAlso bindingControl.DataSource.GetType().Name = "SmartData" Then
                    Dim SmTmp As ISmartData = CType((bindingControl.DataSource), ISmartData)
                    If (SmTmp.Name = "Key" OrElse SmTmp.Name = "Text") Then
                        ' The order of these checks matches CreateDataSource, which uses the
                        ' parent's linked rows when the parent has keys and the type's own linked
                        ' rows otherwise.
                        If SmTmp.DataType.Parent.SmartKeys.Any OrElse SmTmp.DataType.SmartKeys.Any Then
                            Return SmTmp
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    '''   ajouter un handler du clavier à un control
    ''' </summary>
    ''' <param name="myObject"></param>
    ''' <remarks></remarks>
    Sub AddhandleControl(ByVal myObject As Control)
        ' Unlike AddHandlerControlAutre, this adds without removing first, so each call on the
        ' same control attaches another set of handlers.
        AddHandler myObject.Enter, AddressOf ControlEnter
        AddHandler myObject.KeyDown, AddressOf ControlKeyDown
        AddHandler myObject.KeyPress, AddressOf ControlKeyPress
        AddHandler myObject.KeyUp, AddressOf ControlKeyUp
    End Sub

    Public Sub AddHandlerControlAutre(ByVal myObject As Control)
        Debug.Print("myObject.Name=" + myObject.Name)
        ' Removing before adding means repeated calls, such as the two walks made by the
        ' constructor, leave exactly one subscription per event.
        RemoveHandler myObject.Enter, AddressOf ControlsAutresEnter
        RemoveHandler myObject.KeyPress, AddressOf ControlsAutresKeyPress
        AddHandler myObject.Enter, AddressOf ControlsAutresEnter
        AddHandler myObject.KeyPress, AddressOf ControlsAutresKeyPress
    End Sub

    Public Sub ControlsAutresEnter(ByVal sender As Object, ByVal e As EventArgs)
        If Me.FormParent.TopMost Then Me.FormParent.TopMost = False
        ' Clearing ControlCurrent goes through the setter, which detaches the handlers from the
        ' previous lookup box and unbinds the list.
        ControlCurrent = Nothing
        If Not formGrid Is Nothing AndAlso formGrid.Visible Then formGrid.Visible = False
        BtnDisplayList.Visible = False
    End Sub

    Private Sub ControlsAutresKeyPress(sender As Object, e As KeyPressEventArgs)
        ' Enter (character 13) moves focus like Tab: SelectNextControl searches forward from the
        ' active control, only among tab stops, into nested containers, wrapping at the end.
        If e.KeyChar = Chr(13) Then
            '   atteindre le control suivant et déclancher le même event
            Me.Conteneur.SelectNextControl(Me.FormParent.ActiveControl, True, True, True, True)
        End If
    End Sub

    Public Sub ControlEnter(ByVal sender As Object, ByVal e As EventArgs)
        If Me.FormParent IsNot Nothing AndAlso FormParent.TopMost Then Me.FormParent.TopMost = False
        ' Assigning the property, rather than the field, runs the rebuild in the setter.
        ControlCurrent = DirectCast(sender, Control)
    End Sub

    Private Sub ControlKeyPress(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            If Me.ControlCurrent Is Nothing Then Exit Sub
            '   atteindre le control suivant et déclancher le même event
            ValidateControl()
            Me.Conteneur.SelectNextControl(Me.FormParent.ActiveControl, True, True, True, True)
        End If
    End Sub

    Private Sub ControlKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            Select Case e.KeyCode
                Case Keys.Up
                    ' The arrow keys move the shared binding source, which moves the grid's
                    ' selected row while focus stays in the text box. The position is clamped
                    ' between 0 and Count - 1.
                    If ObjSmartBindingSource.Position > 0 Then
                        ObjSmartBindingSource.Position -= 1
                    End If
                Case Keys.Down
                    If ObjSmartBindingSource.Position < ObjSmartBindingSource.Count - 1 Then
                        ObjSmartBindingSource.Position =
                            ObjSmartBindingSource.Position + 1
                    End If
                Case Keys.Tab
                    ValidateControl()
                ' Enter does nothing on key-down; ControlKeyPress commits it.
                Case Keys.Enter
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
        End Try
    End Sub


    Private Sub ControlKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Tab Then
            ValidateControl()
        ElseIf e.KeyCode = Keys.Back OrElse e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Delete OrElse (e.KeyValue >= Asc("0") AndAlso e.KeyValue <= Asc("o")) Then
            If Not formGrid.Visible Then
                ' Showing the grid form and then refocusing the text box deactivates the grid
                ' form; formGridDeactivate is detached meanwhile so the list is not closed at
                ' once.
                RemoveHandler formGrid.Deactivate, AddressOf formGridDeactivate
                Try
                    DisplayList(True, False)
                Catch ex As Exception
                End Try
                ' Showing the grid form can take focus, so focus goes back to the box with the
                ' caret at the end, and typing continues there.
                If Not ControlCurrent.Focused Then
                    ControlCurrent.Focus()
                    If ControlCurrent.GetType().Name.Contains(("TextBox")) Then
                        DirectCast(ControlCurrent, Minetec.Components.TextBox).SelectionStart =
                            ControlCurrent.Text.Length
                    ElseIf ControlCurrent.GetType().Name.Contains(("ComboBox")) Then
                        DirectCast(ControlCurrent, Minetec.Components.ComboBox).SelectionStart =
                            ControlCurrent.Text.Length
                    End If
                End If
                AddHandler formGrid.Deactivate, AddressOf formGridDeactivate
            End If
        End If
    End Sub

    ''' <summary>
    ''' With force set, the show steps are repeated even when the grid is already visible. The list
    ''' is always repositioned under the control, and focus is given to the grid only when asked,
    ''' which the button does.
    ''' </summary>
    Public Sub DisplayList(Optional ByVal force As Boolean = False, Optional ByVal focus As Boolean = False)
        If Me.FormParent.TopMost Then Me.FormParent.TopMost = False
        ' Showing the grid form deactivates the parent, which would make formDeactivate hide it
        ' again, so that handler is detached until the list is placed.
        RemoveHandler FormParent.Deactivate, AddressOf formDeactivate
        If Not formGrid.Visible Or force Then
            RemoveHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
            formGrid.Visible = True
            AddHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
            ' Forcer l'affichage de la grid au premier plan

            formGrid.TopMost = True
        End If

        Dim pl As New Point(ControlCurrent.Location.X, ControlCurrent.Location.Y + ControlCurrent.Size.Height)
        formGrid.Location = ControlCurrent.Parent.PointToScreen(pl)

        If focus Then ObjDatagridView.Focus()
        AddHandler FormParent.Deactivate, AddressOf formDeactivate
    End Sub

#End Region


#Region "Récupère la position dans le datasource du control"

    ''' <summary>
    '''   récupère la position dans le datasource du control courant dans BindingSource  ObjSmartBindingSource
    ''' </summary>
    ''' <param name="dv"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPosition(dv As DataView) As Integer
        ' The view is sorted on ColumnsDisplay, and a search key is built from the current values
        ' of those fields in the linked field's parent dataset. Find returns the row index in the
        ' sorted view, or -1. For example, Text "Acme" and Key 7 search "Text,Key" for {"Acme",
        ' 7}.
        Try
            If dv Is Nothing OrElse dv.Table Is Nothing Then
                Return -1
            End If
            ' Setting Sort also changes the order the grid shows the rows in, so the list is
            ' ordered by the bound field first.
            dv.Sort = ColumnsDisplay
            Dim ValeursToFind As Object() = Split(dv.Sort, ",")
            Dim SDTmp As String
            For i As Integer = 0 To ValeursToFind.Length - 1
                SDTmp = CStr(ValeursToFind(i))
                ValeursToFind(i) = SmartDataOfControlCurrent.Parent(SDTmp).Value
            Next
            Return dv.Find(ValeursToFind)
        Catch ex As Exception
        End Try
        Return -1
    End Function

#End Region

#Region "Données Pour gestion"

    Public ReadOnly Property DataSourceForAutoCompletion As DataView
        Get
            Return _DataSourceForAutoCompletion
        End Get
    End Property

    Public ReadOnly Property SignatureSmartData As Long
        Get
            ' No linked field gives 0.
            If Me.SmartDataOfControlCurrent Is Nothing Then Return 0
            ' The hash covers the values of the whole tree from the root, combined with the field
            ' Uri, so two boxes on the same data still get separate cache entries.
            Dim liRes As Long = GetSignatureSmartdataset(Me.SmartDataOfControlCurrent.Parent.Root)
            Return (liRes + Me.SmartDataOfControlCurrent.Uri.GetHashCode()).GetHashCode()
        End Get
    End Property

    ''' <summary>
    ''' The function recurses over Childs. After each addition the total is folded back through
    ''' Long.GetHashCode into Integer range, so the sum never grows toward Long overflow however
    ''' deep the tree.
    ''' </summary>
    Private Function GetSignatureSmartdataset(smartDataset As ISmartDataset) As Long
        Dim liRes As Long = 0
        liRes = GetHashcodeSmartdataset(smartDataset)
        For Each Sm As ISmartDataset In smartDataset.Childs
            liRes += GetSignatureSmartdataset(Sm)
            liRes = liRes.GetHashCode()
        Next
        Return liRes.GetHashCode()
    End Function

    Private Function GetHashcodeSmartdataset(smartDataset As ISmartDataset) As Long
        Dim liRes As Long = 0
        Try
            For Each sd As ISmartData In smartDataset
                Try
                    ' A value of Nothing makes ToString throw; the exception is printed and that
                    ' field is left out of the hash.
                    liRes += sd.Value.ToString().GetHashCode()
                    liRes = liRes.GetHashCode()
                Catch ex As Exception
                    Debug.Print("smartdata {0} erreur {1} ", sd.Uri, ex.Message)
                End Try
            Next
        Catch ex As Exception
            Debug.Print("smartDataset {0} erreur {1} ", smartDataset.Uri, ex.Message)
        End Try
        Return liRes.GetHashCode()
    End Function

    Public ReadOnly Property DataSourceForDispay As DataView
        Get
            Return _DataSourceForDispay
        End Get
    End Property

    ''' <summary>
    '''   colonnes à ajouter à la grid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ColumnsDisplay As String
        Get
            ' The bound field comes first, so it is grid column 0 and the primary sort key. A box
            ' bound to Text gives "Text,Key", and one bound to Key gives "Key,Text".
            If SmartDataOfControlCurrent Is Nothing Then Return ""
            If SmartDataOfControlCurrent.Name <> "Key" Then
                _ColumnDisplay = SmartDataOfControlCurrent.Name & ",Key"
            Else
                _ColumnDisplay = SmartDataOfControlCurrent.Name & ",Text"
            End If
            Return _ColumnDisplay
        End Get
    End Property

    ''' <summary>
    '''   la valeur ' avec link returné
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SmartDataOfControlCurrent As ISmartData
        Get
            Return _SmartDataOfControlCurrent
        End Get
        Set(value As ISmartData)
            _SmartDataOfControlCurrent = value
        End Set
    End Property

#End Region


    ''' <summary>
    '''   initialisation des Objects
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitObjets()
        InitBtnDisplayList()
        initDatagridView()
    End Sub


    ''' <summary>
    ''' Every call runs InitObjets: the button is kept, and the grid is unbound and hidden before
    ''' being rebound. When there is no linked field the result is -1; otherwise it is the matched
    ''' row position, or -1 when no row matches.
    ''' </summary>
    Public Function ReInitGrid(ByVal myObject As Control) As Integer
        Dim ipos As Integer = -1
        '  réinitialiser les objets de la classe
        InitObjets()
        If SmartDataOfControlCurrent Is Nothing Then Return -1
        Try
            Dim dv As DataView = DataSourceForDispay
            ipos = GetPosition(dv)
            ObjSmartBindingSource.DataSource = dv
            ObjSmartBindingSource.Position = ipos
        Catch
        End Try
        Try
            '   position absolue des grids et control
            Dim ptGrid As New Point(ControlCurrent.Location.X + ControlCurrent.Width - ControlCurrent.Height, ControlCurrent.Location.Y)
            BtnDisplayList.Size = New Size(ControlCurrent.Height, ControlCurrent.Height)
            BtnDisplayList.Location = FormParent.PointToClient(ControlCurrent.Parent.PointToScreen(ptGrid))
            BtnDisplayList.BringToFront()
            BtnDisplayList.Visible = True
            ObjDatagridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            ObjDatagridView.AutoGenerateColumns = True
            ' Clearing the source before rebinding lets AutoGenerateColumns build the columns
            ' afresh for the new view's table.
            ObjDatagridView.DataSource = CObj(Nothing)
            ObjDatagridView.DataSource = ObjSmartBindingSource
            ObjDatagridView.Width = 422
            formGrid.Size = ObjDatagridView.Size
            If (ObjDatagridView.Columns.Count >= 1) Then
                If SmartDataOfControlCurrent.Parent.Contains("Key") AndAlso ObjDatagridView.Columns.Contains("Key") Then ObjDatagridView.Columns(("Key")).Width = KeyWidth
                If SmartDataOfControlCurrent.Parent.Contains("Text") AndAlso ObjDatagridView.Columns.Contains("Text") Then ObjDatagridView.Columns(("Text")).Width = TextWidth
                ' The first column, the bound field, is made as wide as the control. For a
                ' 200-pixel box bound to Text, that gives Text 200 and Key 100, and a form 322
                ' wide after the 22-pixel allowance.
                ObjDatagridView.Columns.Item(0).Width = ControlCurrent.Width

                ' The second column is drawn in italics, which sets it apart from the bound field
                ' shown first.
                ObjDatagridView.Columns.Item(1).DefaultCellStyle.Font = New Font(ObjDatagridView.DefaultCellStyle.Font, FontStyle.Italic)

                formGrid.Width = CInt((ObjDatagridView.Columns.Item(0).Width + ObjDatagridView.Columns.Item(1).Width + 22))
            End If
        Catch
        End Try

        Return ipos
    End Function

    Public Sub BtnDisplayListClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Detached while rebinding so the handler does not react to the position jumping around.
        RemoveHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
        Try
            If formGrid.Visible Then
                formGrid.Visible = False
            Else
                ' Opening from the button clears any typed filter, rebinds the full cached view,
                ' selects the row matching the dataset's current values, and gives the grid focus.
                ObjSmartBindingSource.Filter = ""
                ObjSmartBindingSource.DataSource = Me.DataSourceForDispay
                ObjSmartBindingSource.Position = Me.GetPosition(Me.DataSourceForDispay)
                DisplayList(True, True)
            End If
        Catch ex As Exception
        End Try
        AddHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
    End Sub

    Public Sub ValidateControl()
        Try
            If ControlCurrent Is Nothing Then Exit Sub
            RemoveHandler ControlCurrent.TextChanged, AddressOf ControlTextChanged
            ' When the selected row's bound column already equals the text, nothing is written;
            ' Exit Try jumps straight to re-adding the handler and hiding the grid.
            If (ObjSmartBindingSource.Position <> -1) Then
                If (ControlCurrent.Text = ObjSmartBindingSource.Current(SmartDataOfControlCurrent.Name).ToString) Then
                    Exit Try
                End If
            End If
            ' After typing, ControlTextChanged leaves the first match selected. For example,
            ' typing "Ac" then Tab writes "Acme" into the field and the box, and that row's Key
            ' into Key. When the filter matches nothing, Position is -1.
            If ObjSmartBindingSource.Position >= 0 Then
                '   remplir le smartdata du control current avec ce qui est chosi dans la grid
                Me.SmartDataOfControlCurrent.Value = ObjSmartBindingSource.Current(SmartDataOfControlCurrent.Name)
                ControlCurrent.Text = SmartDataOfControlCurrent.Value
                SmartDataOfControlCurrent.Parent.Item("Key").Value = ObjSmartBindingSource.Current("Key")
            Else
                '   remettre le smartdata du control current à la valeur par défaut
                SmartDataOfControlCurrent.Parent.Item("Key").Value = SmartDataOfControlCurrent.Parent.Item("Key").DataType.Default
                ControlCurrent.Text = SmartDataOfControlCurrent.Value

            End If
        Catch ex As Exception
        End Try

        ' The grid closes after every commit, whether or not a value was written.
        AddHandler ControlCurrent.TextChanged, AddressOf ControlTextChanged
        formGrid.Visible = False
    End Sub

    Public Sub ControlLeave(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' DoEvents lets the focus change finish, so Focused reflects where focus actually
            ' went.
            Application.DoEvents()
            ' Focus moving into the grid means the user is picking from the list, so nothing is
            ' committed; the cell click handles it.
            If ObjDatagridView.Focused Then
                Exit Sub
            End If
            Debug.Print("not objDatagridView.Focused ")
        Catch ex As Exception
        End Try
        ValidateControl()
    End Sub

    Public Sub ControlTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If ControlCurrent Is Nothing Then Exit Sub
        RemoveHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
        If ControlCurrent.GetType().Name.Contains(("TextBox")) Then
            ' Keeps the caret at the end of the text, so typing keeps appending to the filter
            ' text.
            DirectCast(ControlCurrent, Minetec.Components.TextBox).SelectionStart = ControlCurrent.Text.Length
        ElseIf ControlCurrent.GetType().Name.Contains(("ComboBox")) Then
            DirectCast(ControlCurrent, Minetec.Components.ComboBox).SelectionStart = ControlCurrent.Text.Length
        End If
        Try
            ObjDatagridView.SuspendLayout()
            ' Prefix match on the bound column, with single quotes doubled and wildcard and
            ' bracket characters enclosed in brackets for the filter expression. For example,
            ' typing O'B while bound to Text gives "Text Like 'O''B%'".
            ObjSmartBindingSource.Filter = SmartDataOfControlCurrent.Name & " Like '" & EscapeLikeValue(ControlCurrent.Text) & "%'"
            ' Selects the first matching row, which Tab or Enter then commits; with no matching
            ' rows the binding source reports -1.
            ObjSmartBindingSource.Position = 0
        Catch ex As Exception
        End Try

        ' The Catch swallows filter errors, so layout always resumes and the handler is always
        ' re-added.
        ObjDatagridView.ResumeLayout()
        AddHandler ObjSmartBindingSource.PositionChanged, AddressOf ObjSmartBindingSourcePositionChanged
    End Sub

    ''' <summary>
    ''' This escapes text for a DataView Like filter. For example, "50%" becomes "50[%]", "a[b"
    ''' becomes "a[[]b", and ' becomes '' inside the quoted literal.
    ''' </summary>
    Private Shared Function EscapeLikeValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In value
            If c = "["c OrElse c = "]"c OrElse c = "*"c OrElse c = "%"c Then
                sb.Append("["c).Append(c).Append("]"c)
            ElseIf c = "'"c Then
                sb.Append("''")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    Public Sub DataGridViewCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Debug.Print("Control {0}", ControlCurrent.Name)
        ' Detached so that writing the clicked row's text into the box does not refilter the list.
        RemoveHandler ControlCurrent.TextChanged, AddressOf ControlTextChanged
        Try
            ' On a cell click, CurrentRow is the clicked row. Its Key goes into the dataset's Key,
            ' and its bound column into the box.
            SmartDataOfControlCurrent.Parent.Item("Key").Value = ObjDatagridView.CurrentRow.Cells("Key").Value
            ControlCurrent.Text = CStr(ObjDatagridView.CurrentRow.Cells(SmartDataOfControlCurrent.Name).Value)
        Catch ex As Exception
        End Try
        AddHandler ControlCurrent.TextChanged, AddressOf ControlTextChanged
        ' Focus goes back to the box before the grid is hidden, so typing can continue there.
        ControlCurrent.Focus()
        formGrid.Visible = False
    End Sub

    Public Sub DataGridViewCurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub


#Region "Gestion de creation de dataview de la classe ( pour la liste deroulante)"

    ''' <summary>
    ''' When the parent type has smart keys, the parent's linked rows are used; otherwise, when the
    ''' type itself has keys, its own linked rows are used. With neither, rows stays Nothing and the
    ''' result is Nothing.
    ''' </summary>
    Private Function CreateDataSource(ByVal smartData As ISmartData, ByVal Columns As String) As DataTable
        Dim rows As IEnumerable(Of ISmartDataset) = Nothing
        If smartData.DataType.Parent.SmartKeys.Any Then
            rows = smartData.DataType.GetDataLinkParentRows(smartData)
        ElseIf smartData.DataType.SmartKeys.Any Then
            rows = smartData.DataType.GetDataLinkRows(smartData)
        End If
        Return CreateDataSource(rows, Columns)
    End Function

    Private Function CreateDataSource(ByVal rows As IEnumerable(Of ISmartDataset), ByVal Columns As String) As DataTable
        ' ajoutButLine is always True here, so every table starts with one blank row.
        Dim ajoutButLine As Boolean = True
        ' A Nothing or empty row set gives Nothing. The table schema comes from the first row
        ' alone.
        If Not rows Is Nothing AndAlso rows.Any Then
            Dim _DataTable As DataTable = CreateDataTable(rows.First, Columns)
            ' Créer une ligne nulle ( ligne for indiquer qu'il n'y a pas de selection)
            If ajoutButLine Then
                ' The blank row is filled with each column's DefaultValue, which is the field
                ' type's default, and it stands for "no selection".
                Dim MyRow As DataRow = _DataTable.NewRow()
                _DataTable.Rows.Add(MyRow)
            End If
            For Each smartDataset As ISmartDataset In rows
                Dim myRow2 As DataRow = _DataTable.NewRow
                For Each MyColumn As DataColumn In myRow2.Table.Columns
                    ' Only the columns each dataset contains are copied; any others keep their
                    ' defaults.
                    If smartDataset.Contains(MyColumn.ColumnName) Then
                        myRow2(MyColumn.ColumnName) = smartDataset(MyColumn.ColumnName).Value
                    End If
                Next
                _DataTable.Rows.Add(myRow2)
            Next
            Return _DataTable
        End If
        Return Nothing
    End Function

    Private Function CreateDataTable(ByVal smartDataset As ISmartDataset, ByVal Columns As String) As DataTable
        Dim toreturn As New DataTable()
        Dim col As DataColumn
        ' An empty string or "*" takes every field. Otherwise only the listed names are used, and
        ' names the dataset lacks are skipped.
        If Columns = "" Or Columns = "*" Then
            For Each smData As ISmartData In smartDataset
                col = New DataColumn(smData.Name, If(smData.Value Is Nothing, GetType(Object), smData.Value.GetType()))
                col.DefaultValue = smData.DataType.Default
                toreturn.Columns.Add(col)
            Next
        Else
            Dim colsArray() As String = Split(Columns, ",")
            For Each str As String In colsArray
                If smartDataset.Contains(str.Trim()) Then
                    ' The column type comes from the first dataset's value, or Object when that
                    ' value is Nothing. For example, an Integer Key gives an Int32 column, which
                    ' later rows' values must fit.
                    col = New DataColumn(str, If(smartDataset(str.Trim).Value Is Nothing, GetType(Object), smartDataset(str.Trim).Value.GetType()))
                    col.DefaultValue = smartDataset(str.Trim).DataType.Default
                    toreturn.Columns.Add(col)
                End If
            Next
        End If
        Return toreturn
    End Function

#End Region

End Class
