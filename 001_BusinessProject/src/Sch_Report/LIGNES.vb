' Wraps one LIGNES node of a smart dataset tree as typed totals, margins, discounts and weight.
' Each scalar property passes straight through to MyBase.Fields under a fixed name, so the dataset
' stays the only store of every value. The LIGNE property descends to the child node. The default
' indexer and At reach sibling LIGNES nodes through the parent. CreateCollection maps a sequence
' of raw datasets to wrappers.
Namespace Sch_Report
Public NotInheritable Class LIGNES
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of LIGNES)
        ' The mapping is lazy, so CreateInstance runs only as the result is enumerated, and again
        ' on each new enumeration.
        Return smartDatasets.Select(AddressOf CreateInstance)
    End Function

    ''' <summary>
    ''' Index 0 is this node. Other indexes wrap the parent's "LIGNES[n]" child, so 3 gives
    ''' "LIGNES[3]".
    ''' </summary>
    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As LIGNES
        Get
            If index <> 0 Then
                ' The lookup goes through Parent, so the index names a sibling of this node, not a
                ' child. Index 0 never touches Parent. For example, 3 on any LIGNES node yields
                ' the parent's "LIGNES[3]".
                Return New LIGNES(MyBase.Parent.Childs(String.Format("LIGNES[{0}]", index)))
            Else
                Return Me
            End If
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)

    End Sub

    ''' <summary>
    ''' Each scalar property follows this pattern: the getter reads Fields(name).Value and the
    ''' setter writes it back. There is no validation, caching or change notification, so a value
    ''' set here is visible at once to anything reading the same field.
    ''' </summary>
    Public Property SommeQte As System.Int64
        Get
            Return MyBase.Fields("SommeQte").Value
        End Get
        Set(value As Long)
            MyBase.Fields("SommeQte").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The counts are Int64, and the money, percentage and weight fields below are Double.
    ''' </summary>
    Public Property Nombre_Composants As System.Int64
        Get
            Return MyBase.Fields("Nombre_Composants").Value
        End Get
        Set(value As Long)
            MyBase.Fields("Nombre_Composants").Value = value
        End Set
    End Property

    Public Property Nombre_Lignes_Ajoutees As System.Int64
        Get
            Return MyBase.Fields("Nombre_Lignes_Ajoutees").Value
        End Get
        Set(value As Long)
            MyBase.Fields("Nombre_Lignes_Ajoutees").Value = value
        End Set
    End Property

    Public Property Chaine1 As System.String
        Get
            Return MyBase.Fields("Chaine1").Value
        End Get
        Set(value As String)
            MyBase.Fields("Chaine1").Value = value
        End Set
    End Property

    ''' <summary>
    ''' These amounts are Doubles, so totals built from many lines can carry binary rounding.
    ''' Comparing them with a tolerance is safer than comparing them for exact equality.
    ''' </summary>
    Public Property Total_Prix_Net As System.Double
        Get
            Return MyBase.Fields("Total_Prix_Net").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Total_Prix_Net").Value = value
        End Set
    End Property

    Public Property Total_Prix_Tarif As System.Double
        Get
            Return MyBase.Fields("Total_Prix_Tarif").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Total_Prix_Tarif").Value = value
        End Set
    End Property

    Public Property Total_PC_Com As System.Double
        Get
            Return MyBase.Fields("Total_PC_Com").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Total_PC_Com").Value = value
        End Set
    End Property

    Public Property Total_Prod As System.Double
        Get
            Return MyBase.Fields("Total_Prod").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Total_Prod").Value = value
        End Set
    End Property

    Public Property Marge_PC_Com_Valeur As System.Double
        Get
            Return MyBase.Fields("Marge_PC_Com_Valeur").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Marge_PC_Com_Valeur").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Value and percentage are separate fields. Setting one here never recomputes the other, so a
    ''' caller that changes one must keep its partner consistent.
    ''' </summary>
    Public Property Marge_PC_Com_Pourcentage As System.Double
        Get
            Return MyBase.Fields("Marge_PC_Com_Pourcentage").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Marge_PC_Com_Pourcentage").Value = value
        End Set
    End Property

    Public Property Marge_PC_Com_Pourcentage_Imposee As System.Double
        Get
            Return MyBase.Fields("Marge_PC_Com_Pourcentage_Imposee").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Marge_PC_Com_Pourcentage_Imposee").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Each Boolean flag sits beside the numeric fields of the same prefix, but this class keeps no
    ''' link between them. Writing a flag changes only that one field.
    ''' </summary>
    Public Property Marge_PC_Com As System.Boolean
        Get
            Return MyBase.Fields("Marge_PC_Com").Value
        End Get
        Set(value As Boolean)
            MyBase.Fields("Marge_PC_Com").Value = value
        End Set
    End Property

    Public Property Marge_PC_Com_Saisie As System.Boolean
        Get
            Return MyBase.Fields("Marge_PC_Com_Saisie").Value
        End Get
        Set(value As Boolean)
            MyBase.Fields("Marge_PC_Com_Saisie").Value = value
        End Set
    End Property

    Public Property Marge_PC_Prod_Valeur As System.Double
        Get
            Return MyBase.Fields("Marge_PC_Prod_Valeur").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Marge_PC_Prod_Valeur").Value = value
        End Set
    End Property

    Public Property Marge_PC_Prod_Pourcentage As System.Double
        Get
            Return MyBase.Fields("Marge_PC_Prod_Pourcentage").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Marge_PC_Prod_Pourcentage").Value = value
        End Set
    End Property

    Public Property Marge_PC_Prod_Pourcentage_Imposee As System.Double
        Get
            Return MyBase.Fields("Marge_PC_Prod_Pourcentage_Imposee").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Marge_PC_Prod_Pourcentage_Imposee").Value = value
        End Set
    End Property

    Public Property Marge_PC_Prod As System.Boolean
        Get
            Return MyBase.Fields("Marge_PC_Prod").Value
        End Get
        Set(value As Boolean)
            MyBase.Fields("Marge_PC_Prod").Value = value
        End Set
    End Property

    Public Property Marge_PC_Prod_Saisie As System.Boolean
        Get
            Return MyBase.Fields("Marge_PC_Prod_Saisie").Value
        End Get
        Set(value As Boolean)
            MyBase.Fields("Marge_PC_Prod_Saisie").Value = value
        End Set
    End Property

    Public Property RemiseEnEuro As System.Double
        Get
            Return MyBase.Fields("RemiseEnEuro").Value
        End Get
        Set(value As Double)
            MyBase.Fields("RemiseEnEuro").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Remise_Totale_Imposee and Remise_Totale are stored independently of the Remise_Imposee flag.
    ''' None of these setters reads or adjusts another field.
    ''' </summary>
    Public Property Remise_Totale_Imposee As System.Double
        Get
            Return MyBase.Fields("Remise_Totale_Imposee").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Remise_Totale_Imposee").Value = value
        End Set
    End Property

    Public Property Remise_Totale As System.Double
        Get
            Return MyBase.Fields("Remise_Totale").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Remise_Totale").Value = value
        End Set
    End Property

    Public Property Remise_Imposee As System.Boolean
        Get
            Return MyBase.Fields("Remise_Imposee").Value
        End Get
        Set(value As Boolean)
            MyBase.Fields("Remise_Imposee").Value = value
        End Set
    End Property

    Public Property Poids_Total As System.Double
        Get
            Return MyBase.Fields("Poids_Total").Value
        End Get
        Set(value As Double)
            MyBase.Fields("Poids_Total").Value = value
        End Set
    End Property

    Public ReadOnly Property LIGNE As LIGNE
        Get
            ' Returns a new wrapper on every access, so holding the result in a local avoids
            ' repeated child lookups in loops.
            Return New LIGNE(MyBase.Childs("LIGNE"))
        End Get
    End Property

    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As LIGNES
        Return New LIGNES(smartDataset)
    End Function

    ''' <summary>
    ''' Same sibling lookup as the default indexer, in method form; index 0 returns this instance
    ''' itself.
    ''' </summary>
    Public Function At(ByVal index As Integer) As LIGNES
        If index <> 0 Then
            Return New LIGNES(MyBase.Parent.Childs(String.Format("LIGNES[{0}]", index)))
        Else
            Return Me
        End If
    End Function


End Class
End Namespace
