Option Explicit On
Option Infer Off
#Region "System"
Imports System
#End Region
#Region "System.Collections.Generic"
Imports System.Collections.Generic
#End Region
#Region "Minetec.Common"
Imports Minetec.Common
#End Region
#Region "Minetec.SmartDataset"
Imports Minetec.SmartDataset
#End Region
Namespace SCH_Definition
Partial Public NotInheritable Class SHP1PP
    Inherits Minetec.SmartDataset.WrapSmartDataset

    Public Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of SHP1PP)
        Return smartDatasets.Select(Function(smartDataset) CreateInstance(smartDataset))
    End Function

    ''' <summary>
    ''' Current instance of SHP1PP used in index accessor like this((this is the first))
    ''' </summary>
    Default Public ReadOnly Property this(ByVal index As Integer) As SHP1PP
        Get
            If index = 0 Then
                Return Me
            Else
                Return New SHP1PP(Parent.Childs("SHP1PP[" & index & "]"))
            End If
        End Get
    End Property

#Region "CTOR"
    Public Sub New()

    End Sub

    Public Sub New(ByVal smartDataset As ISmartDataset)
        MyBase.New(smartDataset)
    End Sub

#End Region

#Region "Properties [SmartDictionary]"
    Public Property Chaine() As String
        Get
            Return CType(Me.Fields("Chaine").Value, String)
        End Get
        Set(ByVal value As String)
            Me.Fields("Chaine").Value = value
        End Set
    End Property

    Public Property X1() As Double
        Get
            Return CType(Me.Fields("X1").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("X1").Value = value
        End Set
    End Property

    Public Property Y1() As Double
        Get
            Return CType(Me.Fields("Y1").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("Y1").Value = value
        End Set
    End Property

    Public Property X2() As Double
        Get
            Return CType(Me.Fields("X2").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("X2").Value = value
        End Set
    End Property

    Public Property Y2() As Double
        Get
            Return CType(Me.Fields("Y2").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("Y2").Value = value
        End Set
    End Property

    Public Property X3() As Double
        Get
            Return CType(Me.Fields("X3").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("X3").Value = value
        End Set
    End Property

    Public Property Y3() As Double
        Get
            Return CType(Me.Fields("Y3").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("Y3").Value = value
        End Set
    End Property

    Public Property X4() As Double
        Get
            Return CType(Me.Fields("X4").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("X4").Value = value
        End Set
    End Property

    Public Property Y4() As Double
        Get
            Return CType(Me.Fields("Y4").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("Y4").Value = value
        End Set
    End Property

    Public Property TX1() As Double
        Get
            Return CType(Me.Fields("TX1").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("TX1").Value = value
        End Set
    End Property

    Public Property TY1() As Double
        Get
            Return CType(Me.Fields("TY1").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("TY1").Value = value
        End Set
    End Property

    Public Property TX2() As Double
        Get
            Return CType(Me.Fields("TX2").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("TX2").Value = value
        End Set
    End Property

    Public Property TY2() As Double
        Get
            Return CType(Me.Fields("TY2").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("TY2").Value = value
        End Set
    End Property

    Public Property TX3() As Double
        Get
            Return CType(Me.Fields("TX3").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("TX3").Value = value
        End Set
    End Property

    Public Property TY3() As Double
        Get
            Return CType(Me.Fields("TY3").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("TY3").Value = value
        End Set
    End Property

    Public Property TX4() As Double
        Get
            Return CType(Me.Fields("TX4").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("TX4").Value = value
        End Set
    End Property

    Public Property TY4() As Double
        Get
            Return CType(Me.Fields("TY4").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("TY4").Value = value
        End Set
    End Property

    Public Property Z1() As Double
        Get
            Return CType(Me.Fields("Z1").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("Z1").Value = value
        End Set
    End Property

    Public Property Z2() As Double
        Get
            Return CType(Me.Fields("Z2").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me.Fields("Z2").Value = value
        End Set
    End Property

    Public Property R() As String
        Get
            Return CType(Me.Fields("R").Value, String)
        End Get
        Set(ByVal value As String)
            Me.Fields("R").Value = value
        End Set
    End Property

    Public Property G() As String
        Get
            Return CType(Me.Fields("G").Value, String)
        End Get
        Set(ByVal value As String)
            Me.Fields("G").Value = value
        End Set
    End Property

    Public Property B() As String
        Get
            Return CType(Me.Fields("B").Value, String)
        End Get
        Set(ByVal value As String)
            Me.Fields("B").Value = value
        End Set
    End Property

#End Region

    Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As SHP1PP
        Return New SHP1PP(smartDataset)
    End Function

    Public Shadows Function At(ByVal index As Integer) As SHP1PP
        If index = 0 Then
            Return Me
        End If
        Return New SHP1PP(Parent.Childs("SHP1PP[" & index & "]"))
    End Function

End Class
End Namespace
