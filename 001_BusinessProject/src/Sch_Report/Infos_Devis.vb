' Wraps one Infos_Devis node of a smart dataset tree and exposes its named fields and child nodes
' as typed properties. Scalar properties read and write MyBase.Fields by an exact field name.
' Child properties wrap MyBase.Childs entries in their own classes, such as LIGNES. Sibling nodes
' are reached through the parent by an indexed name. DateNowDefinedRule returns the current time
' rounded down to the hour.
Namespace Sch_Report
Public NotInheritable Class Infos_Devis
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Infos_Devis)
        ' Select is deferred, so wrappers are built only when the result is enumerated, and
        ' enumerating it twice builds new instances.
        Return smartDatasets.Select(AddressOf CreateInstance)
    End Function

    ''' <summary>
    ''' Index 0 is this node. Any other index fetches the parent's "Infos_Devis[n]" child, so 2
    ''' gives "Infos_Devis[2]". That child is wrapped in a new Infos_Devis.
    ''' </summary>
    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As Infos_Devis
        Get
            If index <> 0 Then
                Return New Infos_Devis(MyBase.Parent.Childs(String.Format("Infos_Devis[{0}]", index)))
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

    Public Property Chaine1 As System.String
        Get
            ' The field is found by its string literal, not by the property name, so editing the
            ' literal breaks the link.
            Return MyBase.Fields("Chaine1").Value
        End Get
        Set(value As String)
            MyBase.Fields("Chaine1").Value = value
        End Set
    End Property

    Public Property Chaine2 As System.String
        Get
            Return MyBase.Fields("Chaine2").Value
        End Get
        Set(value As String)
            MyBase.Fields("Chaine2").Value = value
        End Set
    End Property

    Public Property DateNow As System.String
        Get
            Return MyBase.Fields("DateNow").Value
        End Get
        Set(value As String)
            MyBase.Fields("DateNow").Value = value
        End Set
    End Property

    Public Property Line As System.Int64
        Get
            Return MyBase.Fields("Line").Value
        End Get
        Set(value As Long)
            MyBase.Fields("Line").Value = value
        End Set
    End Property

    Public ReadOnly Property Customers As Customers
        Get
            ' Each read builds a new wrapper over the same child, so two reads give different
            ' objects.
            Return New Customers(MyBase.Childs("Customers"))
        End Get
    End Property

    Public ReadOnly Property Users As Users
        Get
            Return New Users(MyBase.Childs("Users"))
        End Get
    End Property

    Public ReadOnly Property Type_Facade_Support As Type_Facade_Support
        Get
            Return New Type_Facade_Support(MyBase.Childs("Type_Facade_Support"))
        End Get
    End Property

    Public ReadOnly Property LIGNES As LIGNES
        Get
            Return New LIGNES(MyBase.Childs("LIGNES"))
        End Get
    End Property

    Public ReadOnly Property Largeur_Travees As Largeur_Travees
        Get
            Return New Largeur_Travees(MyBase.Childs("Largeur_Travees"))
        End Get
    End Property

    Public ReadOnly Property Modele As Modele
        Get
            Return New Modele(MyBase.Childs("Modele"))
        End Get
    End Property

    Public ReadOnly Property Structure_Echafaudage As Structure_Echafaudage
        Get
            Return New Structure_Echafaudage(MyBase.Childs("Structure_Echafaudage"))
        End Get
    End Property

    Public ReadOnly Property Estimates As Estimates
        Get
            Return New Estimates(MyBase.Childs("Estimates"))
        End Get
    End Property

    Public Shared Shadows Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As Infos_Devis
        Return New Infos_Devis(smartDataset)
    End Function

    ''' <summary>
    ''' Does the same lookup as the default indexer. A negative index is formatted as it is, so -1
    ''' looks up "Infos_Devis[-1]".
    ''' </summary>
    Public Function At(ByVal index As Integer) As Infos_Devis
        If index <> 0 Then
            Return New Infos_Devis(MyBase.Parent.Childs(String.Format("Infos_Devis[{0}]", index)))
        Else
            Return Me
        End If
    End Function


    Public Function DateNowDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        ' The incoming value is replaced: the current time is formatted with minutes and seconds
        ' zeroed, so 14:37:52 becomes 14:00:00.
        value = DateTime.Now.ToString("yyyy-MM-dd HH:00:00")
        ' Parse yields a DateTime that is assigned back to the String parameter, so the returned
        ' text follows the current culture's default date format, not the yyyy-MM-dd pattern
        ' above.
        value = DateTime.Parse(value)
        Return value
    End Function

End Class
End Namespace
