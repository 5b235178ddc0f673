' SHP1R wraps one smart dataset node that describes a shape record. The record holds a text field,
' four X/Y corner points, four TX/TY points, two Z values and three colour strings. Each
' *DefinedRule method computes one field. Some rules scale values read from the Echafaudage root
' by Echelle, some return constants, and the rest copy fields that are already stored.
' ChaineDefinedRule joins every field into one "$"-separated string. Rules read other fields
' through the properties, so each rule's result depends on whatever values those fields hold at
' the moment it runs.
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports BusinessProject.SCH_Definition.Definition
Imports Minetec.Services.Events

Namespace SCH_Definition
Public NotInheritable Class SHP1R
    Inherits Minetec.SmartDataset.WrapSmartDataset

#Region "Statis Generated Code"
    ''' <summary>
    ''' The LINQ query uses deferred execution, so no wrapper is built until the result is
    ''' enumerated. Each enumeration builds fresh SHP1R instances through CreateInstance.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of SHP1R)
        Return From smartDataset As ISmartDataset In smartDatasets
               Select SHP1R.CreateInstance(smartDataset)
    End Function

    ''' <summary>
    ''' Index 0 returns this instance. Any other index builds a new wrapper over the sibling child
    ''' named "SHP1R[n]" under Parent, so index 2 looks up "SHP1R[2]". Each call creates a separate
    ''' wrapper object. At behaves the same way.
    ''' </summary>
    Default Public ReadOnly Property [this](ByVal index As Integer) As SHP1R
        Get
            If (index = 0) Then
                Return Me
            Else
                Return New SHP1R(Me.Parent.Childs(String.Format("SHP1R[{0}]", index)))
            End If
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset)
        MyBase.New(smartDataset)
    End Sub
#End Region

#Region "Generated Code"

#Region "Standard Properties"
    ''' <summary>
    ''' Each property reads and writes the dataset field whose name is the matching string literal.
    ''' Renaming a property leaves the field name unchanged, and the literal must still match a
    ''' field in the dataset.
    ''' </summary>
    Public Property Chaine() As String
        Get
            Return Fields("Chaine").Value
        End Get
        Set(ByVal value As String)
            Fields("Chaine").Value = value
        End Set
    End Property

    ''' <summary>
    ''' X1..Y4 hold the four corner coordinates. The rules below fill them as (X1,Y1), (X2,Y2),
    ''' (X3,Y3) and (X4,Y4).
    ''' </summary>
    Public Property X1() As Double
        Get
            Return Fields("X1").Value
        End Get
        Set(ByVal value As Double)
            Fields("X1").Value = value
        End Set
    End Property

    Public Property Y1() As Double
        Get
            Return Fields("Y1").Value
        End Get
        Set(ByVal value As Double)
            Fields("Y1").Value = value
        End Set
    End Property

    Public Property X2() As Double
        Get
            Return Fields("X2").Value
        End Get
        Set(ByVal value As Double)
            Fields("X2").Value = value
        End Set
    End Property

    Public Property Y2() As Double
        Get
            Return Fields("Y2").Value
        End Get
        Set(ByVal value As Double)
            Fields("Y2").Value = value
        End Set
    End Property

    Public Property X3() As Double
        Get
            Return Fields("X3").Value
        End Get
        Set(ByVal value As Double)
            Fields("X3").Value = value
        End Set
    End Property

    Public Property Y3() As Double
        Get
            Return Fields("Y3").Value
        End Get
        Set(ByVal value As Double)
            Fields("Y3").Value = value
        End Set
    End Property

    Public Property X4() As Double
        Get
            Return Fields("X4").Value
        End Get
        Set(ByVal value As Double)
            Fields("X4").Value = value
        End Set
    End Property

    Public Property Y4() As Double
        Get
            Return Fields("Y4").Value
        End Get
        Set(ByVal value As Double)
            Fields("Y4").Value = value
        End Set
    End Property

    ''' <summary>
    ''' TX1..TY4 are set by their rules to copies of the corner coordinates, some directly and some
    ''' through other TX/TY fields.
    ''' </summary>
    Public Property TX1() As Double
        Get
            Return Fields("TX1").Value
        End Get
        Set(ByVal value As Double)
            Fields("TX1").Value = value
        End Set
    End Property

    Public Property TY1() As Double
        Get
            Return Fields("TY1").Value
        End Get
        Set(ByVal value As Double)
            Fields("TY1").Value = value
        End Set
    End Property

    Public Property TX2() As Double
        Get
            Return Fields("TX2").Value
        End Get
        Set(ByVal value As Double)
            Fields("TX2").Value = value
        End Set
    End Property

    Public Property TY2() As Double
        Get
            Return Fields("TY2").Value
        End Get
        Set(ByVal value As Double)
            Fields("TY2").Value = value
        End Set
    End Property

    Public Property TX3() As Double
        Get
            Return Fields("TX3").Value
        End Get
        Set(ByVal value As Double)
            Fields("TX3").Value = value
        End Set
    End Property

    Public Property TY3() As Double
        Get
            Return Fields("TY3").Value
        End Get
        Set(ByVal value As Double)
            Fields("TY3").Value = value
        End Set
    End Property

    Public Property TX4() As Double
        Get
            Return Fields("TX4").Value
        End Get
        Set(ByVal value As Double)
            Fields("TX4").Value = value
        End Set
    End Property

    Public Property TY4() As Double
        Get
            Return Fields("TY4").Value
        End Get
        Set(ByVal value As Double)
            Fields("TY4").Value = value
        End Set
    End Property

    Public Property Z1() As Double
        Get
            Return Fields("Z1").Value
        End Get
        Set(ByVal value As Double)
            Fields("Z1").Value = value
        End Set
    End Property

    Public Property Z2() As Double
        Get
            Return Fields("Z2").Value
        End Get
        Set(ByVal value As Double)
            Fields("Z2").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The colour channels are stored as strings rather than numbers, so they are appended to
    ''' Chaine exactly as they are stored.
    ''' </summary>
    Public Property R() As String
        Get
            Return Fields("R").Value
        End Get
        Set(ByVal value As String)
            Fields("R").Value = value
        End Set
    End Property

    Public Property G() As String
        Get
            Return Fields("G").Value
        End Get
        Set(ByVal value As String)
            Fields("G").Value = value
        End Set
    End Property

    Public Property B() As String
        Get
            Return Fields("B").Value
        End Get
        Set(ByVal value As String)
            Fields("B").Value = value
        End Set
    End Property


#End Region

    Public Shared Function CreateInstance(ByVal smartDataset As Minetec.SmartDataset.ISmartDataset) As SHP1R
        Return New SHP1R(smartDataset)
    End Function

    ''' <summary>
    ''' Returns the same results as the default indexer, for callers that prefer a method call.
    ''' </summary>
    Public Function At(ByVal index As Integer) As SHP1R
        If (index = 0) Then
            Return Me
        Else
            Return New SHP1R(Me.Parent.Childs(String.Format("SHP1R[{0}]", index)))
        End If
    End Function

#End Region
    ''' <summary>
    ''' Field order in the joined string is fixed, and the comment below warns to keep it aligned
    ''' with other changes. Doubles are turned into text by VB string conversion, which uses the
    ''' current culture, so a non-integer value could carry a comma separator. Example: with
    ''' Longueur1 = 2, Echelle = 0.05 and the other fields already computed by their rules, the
    ''' string starts "shp$-500$800$500$800$-500$950$500$950$".
    ''' </summary>
    Public Function ChaineDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        'Attention aux changement d'ordre à Suive avec les modifications 
        Return "shp" & "$" & X1 & "$" _
                      & Y1 & "$" _
                      & X2 & "$" _
                      & Y2 & "$" _
                      & X3 & "$" _
                      & Y3 & "$" _
                      & X4 & "$" _
                      & Y4 & "$" _
                      & TX1 & "$" _
                      & TY1 & "$" _
                      & TX2 & "$" _
                      & TY2 & "$" _
                      & TX3 & "$" _
                      & TY3 & "$" _
                      & TX4 & "$" _
                      & TY4 & "$" _
                      & Z1 & "$" _
                      & Z2 & "$" _
                      & R & "$" _
                      & G & "$" _
                      & B
    End Function

    Public Function X1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' X1 is the negative of X2, so the shape is centred on 0 along X. Math.Round uses banker's
        ' rounding, so -2.5 becomes -2. Example: Longueur1 = 2, Echelle = 0.05 gives Round(-10000
        ' * 0.05) = -500.
        Return Math.Round(-(GP(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 * 5000) * GP(Of Echafaudage).Echelle)
    End Function

    Public Function Y1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' The lower Y edge is a fixed 16000 scaled by Echelle. With Echelle = 0.05 it is 800.
        Return Math.Round(16000 * GP(Of Echafaudage).Echelle)
    End Function

    Public Function X2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        Return Math.Round((GP(Of Echafaudage).Structure_Echafaudage.LONG1.Longueur1 * 5000) * GP(Of Echafaudage).Echelle)
    End Function

    Public Function Y2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Y2 returns the stored Y1 and does not recompute it. If Y1 has not been updated first, Y2
        ' copies an old value.
        Return Y1
    End Function

    Public Function X3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' X3 = X1 and X4 = X2 with Y3 = Y4. The four corners therefore form an axis-aligned
        ' rectangle: (X1,Y1), (X2,Y1), (X1,Y3) and (X2,Y3).
        Return X1

    End Function

    Public Function Y3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' The upper Y edge is a fixed 19000 scaled by Echelle. With Echelle = 0.05 it is 950,
        ' which gives a height of 150 above Y1.
        Return Math.Round(19000 * GP(Of Echafaudage).Echelle)
    End Function

    Public Function X4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        Return X2
    End Function

    Public Function Y4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        Return Y3
    End Function

    ''' <summary>
    ''' TX1 and TY1 copy the first corner directly from X1 and Y1.
    ''' </summary>
    Public Function TX1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        Return X1
    End Function

    Public Function TY1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        Return Y1
    End Function

    Public Function TX2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        Return X2
    End Function

    Public Function TY2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' TY2 reads TY1 rather than Y1. This forms a chain Y1 → TY1 → TY2, so the rules only agree
        ' when they are evaluated in that order.
        Return TY1
    End Function

    Public Function TX3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' TX3 copies TX1, which in turn copies X1, so it ends up equal to X1 only after TX1 is
        ' current.
        Return TX1
    End Function

    Public Function TY3DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Unlike TY2 and TY4, TY3 reads the corner field Y3 directly instead of another TX/TY
        ' field.
        Return Y3
    End Function

    Public Function TX4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' TX4 follows the chain X2 → TX2 → TX4.
        Return TX2
    End Function

    Public Function TY4DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' TY4 follows the chain Y3 → TY3 → TY4.
        Return TY3
    End Function

    Public Function Z1DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Z1 is always 0, so Z2 alone sets the extent along Z.
        Return 0
    End Function

    Public Function Z2DefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As Double) As Double
        ' Z2 scales Hauteur1 by 10000 and Echelle. Example: Hauteur1 = 1.5 and Echelle = 0.05 give
        ' Round(15000 * 0.05) = 750.
        Return Math.Round(GP(Of Echafaudage).Structure_Echafaudage.HAUT1.Hauteur1 * 10000 * GP(Of Echafaudage).Echelle)
    End Function

    Public Function RDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        ' The colour rules return fixed strings: R = "100", G = "160", B = "200". These are
        ' appended verbatim as the last three fields of Chaine.
        Return "100"
    End Function

    Public Function GDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        Return "160"
    End Function

    Public Function BDefinedRule(ByVal root As Minetec.SmartDataset.ISmartDataset, ByVal value As String) As String
        Return "200"
    End Function

End Class
End Namespace
