Imports Minetec.Components
Imports Minetec.Common
Imports Minetec.SmartDataset

''' <summary>
''' Description of FormCustomers.
''' </summary>
Public Partial Class FormCustomers
    Inherits Minetec.Components.Toolkit.MinetecForm
    
    ''' <summary>
    ''' The wrapper must come after InitializeComponent, which creates the binding source it takes.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        '
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        '
        Me.InitializeComponent()
        
        ' SmartBindingSource
        ' Add the collection (IList) to the SmartBindingSource.
        Dim smartBindingSourceWithSmartDataCollection As New SmartBindingSourceWithSmartDataCollection(Me.smartBindingSourceSmartDataCollection)
    End Sub

    ''' <summary>
    ''' Runs on Load, set up in InitializeComponent; fills the grid's filter with the user's region
    ''' and sector.
    ''' </summary>
    Public Sub FormCustomersLoad(sender As Object, e As System.EventArgs)
        ' With SmartDictionary
        Me.smartDataSetBindingSourceFiltre.SmartDataset.Childs("User")("Region").Value = CommandsHelper.SmartUser.Region
        ' The grid titles Country as "Secteur".
        Me.smartDataSetBindingSourceFiltre.SmartDataset.Childs("User")("Country").Value = CommandsHelper.SmartUser.Country
    End Sub
    
End Class
