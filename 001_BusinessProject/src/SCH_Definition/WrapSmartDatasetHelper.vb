Imports System.Runtime.CompilerServices
Imports Minetec.SmartDataset

Namespace SCH_Definition
    ''' <summary>
    ''' Names the rules of Smart_Data.vb use for WrapSmartDataset's GP (parent of that type) and
    ''' GF (sibling of that type).
    ''' </summary>
    Public Module WrapSmartDatasetHelper
        <Extension()> Public Function GetParentDataset(Of T As {Class, ISmartDataset, IWrapSmartDataset, New})(ByVal wsd As WrapSmartDataset) As T
            Return wsd.GP(Of T)()
        End Function

        <Extension()> Public Function GetDataset(Of T As {Class, ISmartDataset, IWrapSmartDataset, New})(ByVal wsd As WrapSmartDataset) As T
            Return wsd.GF(Of T)()
        End Function
    End Module
End Namespace
