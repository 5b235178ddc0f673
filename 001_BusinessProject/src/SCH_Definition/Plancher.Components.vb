' Wraps generic smart-dataset nodes in typed classes, one per node kind, and exposes each node's
' named fields as typed properties that read and write through the node's Fields collection. Every
' class has the same plumbing: CreateInstance wraps one node, and CreateCollection maps a sequence
' of nodes through it. The default indexer and At reach a sibling of the same kind by building the
' name "Kind[n]" and looking it up among the parent's children. Some classes add rule methods that
' take a root node and a value: the VisibleDefinedRule functions derive visibility from the
' support-type flags of the enclosing Echafaudage, two changed rules reset TraveeRetouchee on
' TRAVEES, and the Ancrage rule computes an anchor count from a surface and CONSTANTE.
Namespace SCH_Definition
#Region "Plancher"
''' <summary>
''' Typed view of one node that carries the string fields Key and Text; the wrapper holds no state
''' of its own beyond the node it was built around.
''' </summary>
Public NotInheritable Class Plancher
    Inherits Minetec.SmartDataset.WrapSmartDataset

    ''' <summary>
    ''' Select is deferred, so no wrapper exists until the result is enumerated, and each new
    ''' enumeration builds fresh wrappers over the same nodes.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [Plancher])
        Return smartDatasets.Select(Function(smartDataset) [Plancher].CreateInstance(smartDataset))
    End Function

    ''' <summary>
    ''' For any nonzero index, each call builds a new wrapper, so two reads of the same index give
    ''' distinct objects over the same node. Negative indices are not rejected and simply form names
    ''' such as "Plancher[-1]".
    ''' </summary>
    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [Plancher]
        Get
            ' Index 0 returns this instance without any lookup. Any other index reads the sibling
            ' named "Plancher[n]" from the parent's children, so index 2 reads "Plancher[2]".
            If index = 0 Then Return Me Else Return New Plancher(Me.Parent.Childs.Item(String.Format("Plancher[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Binds the wrapper to the given node, and every property below reads and writes that node's
    ''' fields.
    ''' </summary>
    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' The field is looked up by the literal name "Key". Renaming the property does not rename the
    ''' field, so the string must keep matching the dataset's field name.
    ''' </summary>
    Public Property Key() As String
        Get
            ' CStr converts whatever object the field holds, so a non-string value comes back in
            ' its string form rather than being rejected.
            Return CStr(Me.Fields.Item("Key").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("Key").Value = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return CStr(Me.Fields.Item("Text").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("Text").Value = value
        End Set
    End Property

    ''' <summary>
    ''' CreateCollection uses this as its per-item factory, so any change to how a Plancher is built
    ''' also applies to collections.
    ''' </summary>
    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [Plancher]
        Return New [Plancher](smartDataset)
    End Function

    ''' <summary>
    ''' Performs the same sibling lookup as the default indexer. If the name pattern changes, both
    ''' must change together, or the two access paths will resolve different nodes.
    ''' </summary>
    Public Function At(ByVal index As Integer) As [Plancher]
        If index = 0 Then Return Me Else Return New [Plancher](Me.Parent.Childs.Item(String.Format("Plancher[{0}]", index)))
    End Function
End Class
#End Region

#Region "Plinthes"
''' <summary>
''' Same shape as Plancher: string Key and Text fields plus the wrap and sibling-lookup helpers,
''' with "Plinthes" as the name prefix.
''' </summary>
Public NotInheritable Class Plinthes
    Inherits Minetec.SmartDataset.WrapSmartDataset

    ''' <summary>
    ''' Lazy like the other CreateCollection methods, so each enumeration of the result creates its
    ''' wrappers anew.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [Plinthes])
        Return smartDatasets.Select(Function(smartDataset) [Plinthes].CreateInstance(smartDataset))
    End Function

    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [Plinthes]
        Get
            ' Index 0 is this instance. Other indices wrap the sibling in a new Plinthes.
            If index = 0 Then Return Me Else Return New Plinthes(Me.Parent.Childs.Item(String.Format("Plinthes[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' Reads and writes the node field named "Key". The getter converts the stored value with CStr.
    ''' </summary>
    Public Property Key() As String
        Get
            Return CStr(Me.Fields.Item("Key").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("Key").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the node field named "Text" in the same way as Key.
    ''' </summary>
    Public Property Text() As String
        Get
            Return CStr(Me.Fields.Item("Text").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("Text").Value = value
        End Set
    End Property

    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [Plinthes]
        Return New [Plinthes](smartDataset)
    End Function

    ''' <summary>
    ''' Same lookup as the indexer. For example, At(3) resolves the child named "Plinthes[3]" of
    ''' this node's parent.
    ''' </summary>
    Public Function At(ByVal index As Integer) As [Plinthes]
        If index = 0 Then Return Me Else Return New [Plinthes](Me.Parent.Childs.Item(String.Format("Plinthes[{0}]", index)))
    End Function
End Class
#End Region

#Region "GardeCorps"
''' <summary>
''' Sibling names are built from the class name with its underscore, "Garde_Corps[n]", not from the
''' region label "GardeCorps".
''' </summary>
Public NotInheritable Class Garde_Corps
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [Garde_Corps])
        Return smartDatasets.Select(Function(smartDataset) [Garde_Corps].CreateInstance(smartDataset))
    End Function

    ''' <summary>
    ''' The format string must stay identical to the one in At, because both are meant to reach the
    ''' same sibling for a given index.
    ''' </summary>
    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [Garde_Corps]
        Get
            ' Index 0 is this instance. Other indices wrap the sibling in a new Garde_Corps.
            If index = 0 Then Return Me Else Return New Garde_Corps(Me.Parent.Childs.Item(String.Format("Garde_Corps[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' Key and Text are untyped string views over the node fields of the same names.
    ''' </summary>
    Public Property Key() As String
        Get
            Return CStr(Me.Fields.Item("Key").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("Key").Value = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return CStr(Me.Fields.Item("Text").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("Text").Value = value
        End Set
    End Property

    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [Garde_Corps]
        Return New [Garde_Corps](smartDataset)
    End Function

    ''' <summary>
    ''' At(0) returns this instance, and At(1) resolves "Garde_Corps[1]" through the parent's
    ''' children.
    ''' </summary>
    Public Function At(ByVal index As Integer) As [Garde_Corps]
        If index = 0 Then Return Me Else Return New [Garde_Corps](Me.Parent.Childs.Item(String.Format("Garde_Corps[{0}]", index)))
    End Function
End Class
#End Region

#Region "Ancrage"
''' <summary>
''' Besides Key and Text, carries ShortText, the integer divisor CONSTANTE and the anchor count
''' NbAncrages, which NbAncragesDefinedRule derives from the other two and a surface.
''' </summary>
Public NotInheritable Class Ancrage
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [Ancrage])
        Return smartDatasets.Select(Function(smartDataset) [Ancrage].CreateInstance(smartDataset))
    End Function

    ''' <summary>
    ''' The sibling prefix here is "Ancrage". Only index 0 skips the parent lookup.
    ''' </summary>
    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [Ancrage]
        Get
            ' Index 0 is this instance. Other indices wrap the sibling in a new Ancrage.
            If index = 0 Then Return Me Else Return New Ancrage(Me.Parent.Childs.Item(String.Format("Ancrage[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    Public Property Key() As String
        Get
            Return CStr(Me.Fields.Item("Key").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("Key").Value = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return CStr(Me.Fields.Item("Text").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("Text").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the node field named "ShortText" with the same CStr conversion as Key and
    ''' Text.
    ''' </summary>
    Public Property ShortText() As String
        Get
            Return CStr(Me.Fields.Item("ShortText").Value)
        End Get
        Set(ByVal value As String)
            Me.Fields.Item("ShortText").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The getter narrows the stored value with CInt, so a stored fractional value is rounded. This
    ''' value is the divisor in NbAncragesDefinedRule, where zero has a special meaning.
    ''' </summary>
    Public Property CONSTANTE() As Integer
        Get
            Return CInt(Me.Fields.Item("CONSTANTE").Value)
        End Get
        Set(ByVal value As Integer)
            Me.Fields.Item("CONSTANTE").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Plain integer view of the stored count. The rule below computes a candidate value but does
    ''' not write it here.
    ''' </summary>
    Public Property NbAncrages() As Integer
        Get
            Return CInt(Me.Fields.Item("NbAncrages").Value)
        End Get
        Set(ByVal value As Integer)
            Me.Fields.Item("NbAncrages").Value = value
        End Set
    End Property

    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [Ancrage]
        Return New [Ancrage](smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As [Ancrage]
        If index = 0 Then Return Me Else Return New [Ancrage](Me.Parent.Childs.Item(String.Format("Ancrage[{0}]", index)))
    End Function

#Region "NbAncragesRule"
    ''' <summary>
    ''' Divides the surface from the Structure_Echafaudage instance by CONSTANTE, floors the result
    ''' and returns it. The incoming value is ignored, so the result depends only on those two
    ''' inputs. For example, a surface of 125.5 with CONSTANTE 12 gives 10.458…, which floors to 10.
    ''' </summary>
    Public Function NbAncragesDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Integer) As Integer
        ' VB's / is floating-point division even for integer operands, so Math.Floor is what
        ' removes the fraction. When CONSTANTE is 0, the rule returns 0 instead of dividing,
        ' because CInt cannot convert an infinite quotient. A negative CONSTANTE is not excluded:
        ' a positive surface then gives a negative count, for example 25 / -10 = -2.5, which
        ' floors to -3.
        If Me.CONSTANTE <> 0 Then Return CInt(Math.Floor(Me.GF(Of Structure_Echafaudage).SURFACE.Surface / Me.CONSTANTE)) Else Return 0
    End Function
#End Region
End Class
#End Region

#Region "LONG1"
''' <summary>
''' Typed view of a node holding the first length as a Double and a Visible flag. Its rules reset
''' TraveeRetouchee on TRAVEES when the length changes and compute visibility from the facade
''' support type.
''' </summary>
Public NotInheritable Class LONG1
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [LONG1])
        Return smartDatasets.Select(Function(smartDataset) [LONG1].CreateInstance(smartDataset))
    End Function

    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [LONG1]
        Get
            If index = 0 Then Return Me Else Return New LONG1(Me.Parent.Childs.Item(String.Format("LONG1[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' CDbl converts the stored field value. The setter stores the Double as given, with no range
    ''' check.
    ''' </summary>
    Public Property Longueur1() As Double
        Get
            Return CDbl(Me.Fields.Item("Longueur1").Value)
        End Get
        Set(ByVal value As Double)
            Me.Fields.Item("Longueur1").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The stored Visible value is separate from VisibleDefinedRule, which only computes a value
    ''' when it is called and does not write this field.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            Return CBool(Me.Fields.Item("Visible").Value)
        End Get
        Set(ByVal value As Boolean)
            Me.Fields.Item("Visible").Value = value
        End Set
    End Property

    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [LONG1]
        Return New [LONG1](smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As [LONG1]
        If index = 0 Then Return Me Else Return New [LONG1](Me.Parent.Childs.Item(String.Format("LONG1[{0}]", index)))
    End Function

#Region "Longueur1ChangedRule"
    ''' <summary>
    ''' Any change to Longueur1 clears TraveeRetouchee on TRAVEES, whatever the new value is.
    ''' Neither the root nor the value parameter is read.
    ''' </summary>
    Public Sub Longueur1ChangedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double)
        Me.GF(Of TRAVEES).TraveeRetouchee = False
    End Sub
#End Region

#Region "VisibleRule"
    ''' <summary>
    ''' Visible whenever the Echafaudage support type is Rectangle, Pente or Pignon, and hidden for
    ''' any other type. The incoming value is ignored.
    ''' </summary>
    Public Function VisibleDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Boolean) As Boolean
        ' Or does not short-circuit in VB, so all three GetParent lookups run even when the first
        ' flag is already true.
        If Me.GetParent(Of Echafaudage).Type_Facade_Support.Rectangle Or _
        Me.GetParent(Of Echafaudage).Type_Facade_Support.Pente Or _
        Me.GetParent(Of Echafaudage).Type_Facade_Support.Pignon Then
            Return True
        Else : Return False
        End If
    End Function
#End Region
End Class
#End Region

#Region "LONG2"
''' <summary>
''' Like LONG1 but for the second length. Its visibility rule is narrower, showing only for Pignon,
''' and it has no changed rule that resets TRAVEES.
''' </summary>
Public NotInheritable Class LONG2
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [LONG2])
        Return smartDatasets.Select(Function(smartDataset) [LONG2].CreateInstance(smartDataset))
    End Function

    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [LONG2]
        Get
            If index = 0 Then Return Me Else Return New LONG2(Me.Parent.Childs.Item(String.Format("LONG2[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' CDbl view of the node field "Longueur2". Unlike Longueur1, no rule reacts to a change of
    ''' this field.
    ''' </summary>
    Public Property Longueur2() As Double
        Get
            Return CDbl(Me.Fields.Item("Longueur2").Value)
        End Get
        Set(ByVal value As Double)
            Me.Fields.Item("Longueur2").Value = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return CBool(Me.Fields.Item("Visible").Value)
        End Get
        Set(ByVal value As Boolean)
            Me.Fields.Item("Visible").Value = value
        End Set
    End Property

    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [LONG2]
        Return New [LONG2](smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As [LONG2]
        If index = 0 Then Return Me Else Return New [LONG2](Me.Parent.Childs.Item(String.Format("LONG2[{0}]", index)))
    End Function

#Region "VisibleDefinedRule"
    ''' <summary>
    ''' Visible only for the Pignon support type. For example, with Pente the rule returns False
    ''' here while LONG1 returns True.
    ''' </summary>
    Public Function VisibleDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Boolean) As Boolean
        If Me.GetParent(Of Echafaudage).Type_Facade_Support.Pignon Then
            Return True
        Else : Return False
        End If
    End Function
#End Region
End Class
#End Region

#Region "HAUT1"
''' <summary>
''' Typed view of the first height and its Visible flag, mirroring LONG1, with the same change rule
''' and the same three visible support types.
''' </summary>
Public NotInheritable Class HAUT1
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [HAUT1])
        Return smartDatasets.Select(Function(smartDataset) [HAUT1].CreateInstance(smartDataset))
    End Function

    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [HAUT1]
        Get
            If index = 0 Then Return Me Else Return New HAUT1(Me.Parent.Childs.Item(String.Format("HAUT1[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' CDbl view of the node field "Hauteur1". Setting it is what should lead to
    ''' Hauteur1ChangedRule.
    ''' </summary>
    Public Property Hauteur1() As Double
        Get
            Return CDbl(Me.Fields.Item("Hauteur1").Value)
        End Get
        Set(ByVal value As Double)
            Me.Fields.Item("Hauteur1").Value = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return CBool(Me.Fields.Item("Visible").Value)
        End Get
        Set(ByVal value As Boolean)
            Me.Fields.Item("Visible").Value = value
        End Set
    End Property

    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [HAUT1]
        Return New [HAUT1](smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As [HAUT1]
        If index = 0 Then Return Me Else Return New [HAUT1](Me.Parent.Childs.Item(String.Format("HAUT1[{0}]", index)))
    End Function

#Region "Hauteur1ChangedRule"
    ''' <summary>
    ''' Like Longueur1ChangedRule, it clears TraveeRetouchee on TRAVEES on any change to Hauteur1,
    ''' so the first length and the first height are the two inputs that reset it.
    ''' </summary>
    Public Sub Hauteur1ChangedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double)
        Me.GF(Of TRAVEES).TraveeRetouchee = False
    End Sub
#End Region

#Region "VisibleRule"
    ''' <summary>
    ''' Same condition as LONG1: visible for Rectangle, Pente or Pignon, and all three flags are
    ''' evaluated because Or is used.
    ''' </summary>
    Public Function VisibleDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Boolean) As Boolean
        If Me.GetParent(Of Echafaudage).Type_Facade_Support.Rectangle Or _
        Me.GetParent(Of Echafaudage).Type_Facade_Support.Pente Or _
        Me.GetParent(Of Echafaudage).Type_Facade_Support.Pignon Then
            Return True
        Else : Return False
        End If
    End Function
#End Region
End Class
#End Region

#Region "HAUT2"
''' <summary>
''' Typed view of the second height. Its visibility sits between HAUT1 and HAUT3, shown for Pente
''' and Pignon but not for Rectangle.
''' </summary>
Public NotInheritable Class HAUT2
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [HAUT2])
        Return smartDatasets.Select(Function(smartDataset) [HAUT2].CreateInstance(smartDataset))
    End Function

    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [HAUT2]
        Get
            If index = 0 Then Return Me Else Return New HAUT2(Me.Parent.Childs.Item(String.Format("HAUT2[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' CDbl view of the node field "Hauteur2". No rule in this class reacts to a change of this
    ''' field.
    ''' </summary>
    Public Property Hauteur2() As Double
        Get
            Return CDbl(Me.Fields.Item("Hauteur2").Value)
        End Get
        Set(ByVal value As Double)
            Me.Fields.Item("Hauteur2").Value = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return CBool(Me.Fields.Item("Visible").Value)
        End Get
        Set(ByVal value As Boolean)
            Me.Fields.Item("Visible").Value = value
        End Set
    End Property

    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [HAUT2]
        Return New [HAUT2](smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As [HAUT2]
        If index = 0 Then Return Me Else Return New [HAUT2](Me.Parent.Childs.Item(String.Format("HAUT2[{0}]", index)))
    End Function

#Region "VisibleDefinedRule"
    ''' <summary>
    ''' Visible for Pente or Pignon. For example, with Rectangle this returns False while HAUT1
    ''' returns True, so a Rectangle support shows one height and a Pente support shows two.
    ''' </summary>
    Public Function VisibleDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Boolean) As Boolean
        If Me.GetParent(Of Echafaudage).Type_Facade_Support.Pente Or _
        Me.GetParent(Of Echafaudage).Type_Facade_Support.Pignon Then
            Return True
        Else : Return False
        End If
    End Function
#End Region
End Class
#End Region

#Region "HAUT3"
''' <summary>
''' Typed view of the third height. Like LONG2, it is only shown for the Pignon support type.
''' </summary>
Public NotInheritable Class HAUT3
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As System.Collections.Generic.IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As System.Collections.Generic.IEnumerable(Of [HAUT3])
        Return smartDatasets.Select(Function(smartDataset) [HAUT3].CreateInstance(smartDataset))
    End Function

    Default Public Overloads ReadOnly Property this(ByVal index As Integer) As [HAUT3]
        Get
            If index = 0 Then Return Me Else Return New HAUT3(Me.Parent.Childs.Item(String.Format("HAUT3[{0}]", index)))
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

    ''' <summary>
    ''' CDbl view of the node field "Hauteur3". No rule reacts to a change of this field.
    ''' </summary>
    Public Property Hauteur3() As Double
        Get
            Return CDbl(Me.Fields.Item("Hauteur3").Value)
        End Get
        Set(ByVal value As Double)
            Me.Fields.Item("Hauteur3").Value = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return CBool(Me.Fields.Item("Visible").Value)
        End Get
        Set(ByVal value As Boolean)
            Me.Fields.Item("Visible").Value = value
        End Set
    End Property

    Public Overloads Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As [HAUT3]
        Return New [HAUT3](smartDataset)
    End Function

    Public Function At(ByVal index As Integer) As [HAUT3]
        If index = 0 Then Return Me Else Return New [HAUT3](Me.Parent.Childs.Item(String.Format("HAUT3[{0}]", index)))
    End Function

#Region "VisibleDefinedRule"
    ''' <summary>
    ''' Visible only for Pignon, the one support type for which all five length and height nodes are
    ''' shown. Rectangle shows only LONG1 and HAUT1, and Pente adds HAUT2.
    ''' </summary>
    Public Function VisibleDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Boolean) As Boolean
        If Me.GetParent(Of Echafaudage).Type_Facade_Support.Pignon Then
            Return True
        Else : Return False
        End If
    End Function
#End Region
End Class
#End Region

End Namespace
