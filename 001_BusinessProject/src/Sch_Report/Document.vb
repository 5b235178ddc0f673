' Gives typed access to a report tree of ISmartDataset nodes. A Document node holds a
' SchemaPathName field and a child named "Data", whose child "Donnees_Reporting" in turn holds a
' child "Infos_Devis". Each class wraps one node and follows the same pattern: CreateInstance and
' CreateCollection wrap existing nodes, and the indexer and At reach a sibling named "Type[n]"
' under Parent. Navigation properties build a new wrapper on every read, so two reads return two
' distinct wrapper objects.
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Attributes
Imports Minetec.Components.Ribbon
Imports System.Windows.Forms
Imports Minetec.Services
Imports System.ComponentModel

Namespace Sch_Report
Public NotInheritable Class Document
  Inherits WrapSmartDataset

  ''' <summary>
  ''' Wraps each node lazily, as the sequence is enumerated. A second enumeration creates new
  ''' Document objects.
  ''' </summary>
  Public Shared Iterator Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Document)
    For Each smartDataset As ISmartDataset In smartDatasets
      Yield CreateInstance(smartDataset)
    Next smartDataset
  End Function

  <IndexerName("this")> _
  Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Document
    Get
      If index = 0 Then
        Return Me
      End If
      ' Index 0 is this node. Other indexes name a sibling "Document[n]" under Parent. That child
      ' is wrapped in a new Document.
      Return New Document(Parent.Childs(String.Format("Document[{0}]", index)))
    End Get
  End Property

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal smartDataset As ISmartDataset)
    MyBase.New(smartDataset)
  End Sub

  Public Property SchemaPathName() As String
    Get
      ' Converted with CStr, so a field value that cannot convert to a string throws on read.
      Return CStr((Me.Fields("SchemaPathName").Value))
    End Get
    Set(ByVal value As String)
      Me.Fields("SchemaPathName").Value = value
    End Set
  End Property

  Public ReadOnly Property Data() As Data
    Get
      ' Looks up the child named "Data" on every read and wraps it in a new Data object.
      Return New Data(Childs("Data"))
    End Get
  End Property

  Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Document
    Return New Document(smartDataset)
  End Function

  ''' <summary>
  ''' Same lookup as the default Item property. Index 0 returns this instance without touching
  ''' Parent.
  ''' </summary>
  Public Shadows Function At(ByVal index As Integer) As Document
    If index = 0 Then
      Return Me
    End If
    Return New Document(Parent.Childs(String.Format("Document[{0}]", index)))
  End Function


End Class

Public NotInheritable Class Data
  Inherits WrapSmartDataset

  Public Shared Iterator Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Data)
    For Each smartDataset As ISmartDataset In smartDatasets
      Yield CreateInstance(smartDataset)
    Next smartDataset
  End Function

  <IndexerName("this")> _
  Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Data
    Get
      If index = 0 Then
        Return Me
      End If
      ' Index 0 is this node. Any other index wraps the sibling "Data[n]" under Parent, so index 2
      ' looks up "Data[2]".
      Return New Data(Parent.Childs(String.Format("Data[{0}]", index)))
    End Get
  End Property

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal smartDataset As ISmartDataset)
    MyBase.New(smartDataset)
  End Sub

  Public ReadOnly Property Donnees_Reporting() As Donnees_Reporting
    Get
      ' Each read wraps the child "Donnees_Reporting" in a new object.
      Return New Donnees_Reporting(Childs("Donnees_Reporting"))
    End Get
  End Property


  Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Data
    Return New Data(smartDataset)
  End Function

  Public Shadows Function At(ByVal index As Integer) As Data
    If index = 0 Then
      Return Me
    End If
    Return New Data(Parent.Childs(String.Format("Data[{0}]", index)))
  End Function


End Class

Public NotInheritable Class Donnees_Reporting
  Inherits WrapSmartDataset

  Public Shared Iterator Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of Donnees_Reporting)
    For Each smartDataset As ISmartDataset In smartDatasets
      Yield CreateInstance(smartDataset)
    Next smartDataset
  End Function

  <IndexerName("this")> _
  Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Donnees_Reporting
    Get
      If index = 0 Then
        Return Me
      End If
      ' Non-zero indexes name the sibling "Donnees_Reporting[n]" under Parent.
      Return New Donnees_Reporting(Parent.Childs(String.Format("Donnees_Reporting[{0}]", index)))
    End Get
  End Property

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal smartDataset As ISmartDataset)
    MyBase.New(smartDataset)
  End Sub

  Public ReadOnly Property Infos_Devis() As Infos_Devis
    Get
      ' Each read wraps the child "Infos_Devis" in a new Infos_Devis.
      Return New Infos_Devis(Childs("Infos_Devis"))
    End Get
  End Property


  Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As Donnees_Reporting
    Return New Donnees_Reporting(smartDataset)
  End Function

  Public Shadows Function At(ByVal index As Integer) As Donnees_Reporting
    If index = 0 Then
      Return Me
    End If
    Return New Donnees_Reporting(Parent.Childs(String.Format("Donnees_Reporting[{0}]", index)))
  End Function
End Class

Public NotInheritable Class Helper
End Class

End Namespace
