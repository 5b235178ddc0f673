' Edits one order held in a smart dataset that the form's binding source also shows. Load builds
' the business order object from that dataset and the new-or-existing flag. OK loads the bound
' values into it and either adds or updates it, then makes the dataset the current entry of the
' shared orders collection and closes with an OK result. The customer search button copies the
' chosen customer's key into the order. SmartOrder stays Nothing until Load has run.
#Region "Minetec using directives"
Imports Minetec.Common
Imports Minetec.Components
Imports Minetec.SmartDataset
Imports Minetec.Business
#End Region

Public Class FormOrderEdit
    Inherits Minetec.Components.Toolkit.MinetecForm

    '
    ' Internal member variables
    '
    Private _IsNew As Boolean
    ''' <summary>
    ''' Holds the order's field values; the binding source, the order object and the customer search
    ''' all read and write through this one dataset.
    ''' </summary>
    Private _SmartDataset As ISmartDataset

    Private SmartOrder As ISmartOrder = Nothing

#Region "Constructor"

    '
    ' Constructor
    '
    Public Sub New()
        InitializeComponent()
        ' Without arguments the form uses the designer's dataset and treats the order as new.
        _SmartDataset = Me.smartDataSetBindingSource1.SmartDataset
        _IsNew = True
    End Sub

    '
    ' Constructor
    '
    Public Sub New(ByVal smartDataset As ISmartDataset, ByVal isNew As Boolean)
        InitializeComponent()

        _SmartDataset = smartDataset
        ' When Nothing is passed, the binding source keeps its designer dataset, but _SmartDataset
        ' stays Nothing.
        If _SmartDataset IsNot Nothing Then
            Me.smartDataSetBindingSource1.SmartDataset = _SmartDataset
        End If

        _IsNew = isNew
    End Sub

#End Region

    ''' <summary>
    ''' Handles Load event 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FormOrderEditLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        SmartOrder = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartOrder(_SmartDataset, _IsNew)

    End Sub

    ''' <summary>
    ''' Handles Click event of OK button
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event data</param>
    Private Sub BtnOkClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The key is read first; with an empty key the values are still loaded, but nothing is
            ' added or updated and the form stays open without any message.
            Dim code As String = _SmartDataset(CommandsHelper.SmartDatasetCollectionOrders.PrimaryKeyName).ToString

            SmartOrder.LoadData(_SmartDataset)

            If code <> "" Then
                If Not _IsNew Then
                    SmartOrder.Update()
                Else
                    SmartOrder.Add()
                End If

                ' Update current Smartdataset in SmartDatasetCollection
                ' for CommandsHelper functions
                CommandsHelper.SmartDatasetCollectionOrders.SmartDatasetCurrent = _SmartDataset

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As System.Exception
            ' A failure while reading, loading or saving shows only its message and leaves the
            ' form open.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Click event of Cancel button
    ''' </summary>
    ''' <param name="sender">Event sender</param>
    ''' <param name="e">Event data</param>
    Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub BtnSearchCustomerClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The order dataset is indexed by the customers collection's key name, so the order must
        ' carry a field with that name.
        Dim code As String = _SmartDataset(CommandsHelper.SmartDatasetCollectionCustomers.PrimaryKeyName).ToString
        Dim customer As ISmartDataset = Nothing

        ' search existing customer
        If (code <> "") AndAlso CommandsHelper.SmartDatasetCollectionCustomers.Exists(code) Then
            customer = CommandsHelper.SmartDatasetCollectionCustomers.Get(code)
            CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent = customer
        End If

        ' The key is copied only when the search returns True; otherwise the order stays
        ' unchanged.
        If CommandsHelper.SearchCustomer() Then
            customer = CommandsHelper.SmartDatasetCollectionCustomers.SmartDatasetCurrent
            If customer IsNot Nothing Then
                _SmartDataset(CommandsHelper.SmartDatasetCollectionCustomers.PrimaryKeyName).Value _
                    = customer(CommandsHelper.SmartDatasetCollectionCustomers.PrimaryKeyName).Value
            End If
        End If
    End Sub
End Class
