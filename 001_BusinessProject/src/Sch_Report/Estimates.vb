' Wraps an estimate record held in a dataset node. Its identifiers, money amounts, audit names and
' dates, and status are exposed as typed properties that read and write the underlying fields by
' name. Three business-rule methods set Total to the sum of SubTotal, Taxe and Freight whenever
' one of those three is reported as changed. The indexer and At treat the current instance as
' element zero and find numbered siblings under the parent as "Estimates[n]".
Imports Minetec.SmartDataset
Imports Minetec.Common

Namespace Sch_Report

    Public NotInheritable Class Estimates
        Inherits WrapSmartDataset

        Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of Estimates)
            ' Each input dataset is wrapped lazily when the sequence is enumerated; an empty input
            ' gives an empty sequence.
            Return smartDatasets.Select(Function(smartDataset) Estimates.CreateInstance(smartDataset))
        End Function

        ' Collection qui interface la liste des instances enfants
        Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Estimates
            Get
                Dim item As Estimates
                If index = 0 Then
                    item = Me
                Else
                    ' Example: index 1 reads the parent's child keyed "Estimates[1]".
                    item = Parent.Childs.Item(String.Format("Estimates[{0}]", index))
                End If
                Return item
            End Get
        End Property

#Region " Constructors "

        Public Sub New()
        End Sub

        Public Sub New(ByVal smartDataset As ISmartDataset)
            MyBase.New(smartDataset)
        End Sub

#End Region

#Region " Fields "

        Public Property EstimateId() As String
            Get
                Return CStr(Fields("EstimateId").Value)
            End Get
            Set(ByVal value As String)
                Fields("EstimateId").Value = value
            End Set
        End Property

        Public Property Designation() As String
            Get
                Return CStr(Fields("Designation").Value)
            End Get
            Set(ByVal value As String)
                Fields("Designation").Value = value
            End Set
        End Property

        Public Property CustomerId() As String
            Get
                Return CStr(Fields("CustomerId").Value)
            End Get
            Set(ByVal value As String)
                Fields("CustomerId").Value = value
            End Set
        End Property

        Public Property SubTotal() As Double
            Get
                ' If the field holds Nothing, CDbl gives 0, and that zero then counts in the Total
                ' rules below.
                Return CDbl(Fields("SubTotal").Value)
            End Get
            Set(ByVal value As Double)
                Fields("SubTotal").Value = value
            End Set
        End Property

        Public Property Taxe() As Double
            Get
                Return CDbl(Fields("Taxe").Value)
            End Get
            Set(ByVal value As Double)
                Fields("Taxe").Value = value
            End Set
        End Property

        Public Property Freight() As Double
            Get
                Return CDbl(Fields("Freight").Value)
            End Get
            Set(ByVal value As Double)
                Fields("Freight").Value = value
            End Set
        End Property

        Public Property Total() As Double
            Get
                Return CDbl(Fields("Total").Value)
            End Get
            Set(ByVal value As Double)
                Fields("Total").Value = value
            End Set
        End Property

        Public Property CreatedBy() As String
            Get
                Return CStr(Fields("CreatedBy").Value)
            End Get
            Set(ByVal value As String)
                Fields("CreatedBy").Value = value
            End Set
        End Property

        Public Property ModifiedBy() As String
            Get
                Return CStr(Fields("ModifiedBy").Value)
            End Get
            Set(ByVal value As String)
                Fields("ModifiedBy").Value = value
            End Set
        End Property

        Public Property CreatedDate() As Date
            Get
                ' When the stored value is a string, CDate parses it using the current culture's
                ' date format.
                Return CDate(Fields("CreatedDate").Value)
            End Get
            Set(ByVal value As Date)
                Fields("CreatedDate").Value = value
            End Set
        End Property

        Public Property ModifiedDate() As Date
            Get
                Return CDate(Fields("ModifiedDate").Value)
            End Get
            Set(ByVal value As Date)
                Fields("ModifiedDate").Value = value
            End Set
        End Property

        Public Property CompanyName() As String
            Get
                Return CStr(Fields("CompanyName").Value)
            End Get
            Set(ByVal value As String)
                Fields("CompanyName").Value = value
            End Set
        End Property

        Public Property Inactif() As Boolean
            Get
                ' CBool maps a numeric stored value of 0 to False and any other number to True.
                Return CBool(Fields("Inactif").Value)
            End Get
            Set(ByVal value As Boolean)
                Fields("Inactif").Value = value
            End Set
        End Property

        Public Property Region() As String
            Get
                Return CStr(Fields("Region").Value)
            End Get
            Set(ByVal value As String)
                Fields("Region").Value = value
            End Set
        End Property

        Public Property PostalCode() As String
            Get
                Return CStr(Fields("PostalCode").Value)
            End Get
            Set(ByVal value As String)
                Fields("PostalCode").Value = value
            End Set
        End Property

#End Region

        Public Shared Function CreateInstance(ByVal smartDataset As ISmartDataset) As Estimates
            Return New Estimates(smartDataset)
        End Function

        ''' <summary>
        ''' At wraps the found sibling in a new Estimates instance, while index 0 returns this same
        ''' instance.
        ''' </summary>
        Public Function At(ByVal index As Integer) As Estimates
            If index = 0 Then
                Return Me
            Else
                Return New Estimates(Parent.Childs.Item(String.Format("Estimates[{0}]", index)))
            End If
        End Function

#Region " BusinessRules "

        Public Sub SubTotalChangedRule(ByVal root As ISmartDataset, ByVal value As Double)
            ' The sum is taken from the stored fields, not from the value argument, so the result
            ' depends on SubTotal already holding its new value when the rule runs. Example:
            ' SubTotal 200, Taxe 30 and Freight 20 give a Total of 250.
            Total = Taxe + Freight + SubTotal
        End Sub

        Public Sub TaxeChangedRule(ByVal root As ISmartDataset, ByVal value As Double)
            ' This is the same sum as in the SubTotal rule, so all three triggers produce Total by
            ' one formula. Raising Taxe from 30 to 45, with SubTotal 200 and Freight 20, gives
            ' 265.
            Total = Taxe + Freight + SubTotal
        End Sub

        Public Sub FreightChangedRule(ByVal root As ISmartDataset, ByVal value As Double)
            ' Writing Total stores the sum through the Total setter; the class defines no
            ' changed-rule for Total itself.
            Total = Taxe + Freight + SubTotal
        End Sub
#End Region

    End Class
End Namespace
