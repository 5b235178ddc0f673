' Computes the fields of an SHP2PN record from its parent Echafaudage's length, heights and scale.
' The X and Y rules give four corners, with X1 and X2 mirrored about zero and Y1 and Y3 as two
' rows. The T, Z and R, G, B rules fill the remaining fields. Many rules only return another
' field's stored value, so each reflects that field only after that field's own rule has run.
' Chaine joins everything into one "$"-separated string.
Imports BusinessProject.SCH_Definition
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Root
Imports Tables = BusinessProject.Tables
Imports BusinessProject.Lists
Imports Minetec.Common

Namespace SCH_Definition
    Partial Public NotInheritable Class SHP2PN
        Inherits WrapSmartDataset

#Region "Defined Rules"

        ''' <summary>
        ''' Reads stored values, so the result is current only once every other rule has run. It is
        ''' "shp" followed by 21 values, each preceded by "$": X1 to Y4, then TX1 to TY4, then Z1,
        ''' Z2, R, G and B.
        ''' </summary>
        Public Function ChaineDefinedRule(root As ISmartDataset, value As [String]) As [String]
            Dim s As String = "$"
            Return "shp" & s & X1 & s & Y1 & s & X2 & s & Y2 & s & X3 & s & Y3 & s & X4 & s & Y4 & s & TX1 & s & TY1 & s & TX2 & s & TY2 & s & TX3 & s & TY3 & s & TX4 & s & TY4 & s & Z1 & s & Z2 & s & R & s & G & s & B
        End Function

        Public Function X1DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            ' Worked example: Longueur1 2 and Echelle 0.01 give round(-2*5000*0.01) = -100, and X2
            ' gives 100. Math.Round rounds halves to even, so -2.5 becomes -2.
            Return Math.Round(-Me.GP(Of Echafaudage)().Structure_Echafaudage.LONG1.Longueur1 * 5000 * Me.GP(Of Echafaudage)().Echelle)
        End Function

        Public Function Y1DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            ' With Echelle 0.01 this gives 160, and Y3's factor of 19000 gives 190.
            Return Math.Round(16000 * Me.GP(Of Echafaudage)().Echelle)
        End Function

        Public Function X2DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return Math.Round(Me.GP(Of Echafaudage)().Structure_Echafaudage.LONG1.Longueur1 * 5000 * Me.GP(Of Echafaudage)().Echelle)
        End Function

        Public Function Y2DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return Y1
        End Function

        Public Function X3DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return X1
        End Function

        Public Function Y3DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return Math.Round(19000 * Me.GP(Of Echafaudage)().Echelle)
        End Function

        Public Function X4DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return X2
        End Function

        Public Function Y4DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return Y3
        End Function

        Public Function TX1DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            ' TX1 to TX4 all resolve to X2's value, so the four T points share the right-hand X
            ' coordinate.
            Return X2
        End Function

        Public Function TY1DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return Y1
        End Function

        Public Function TX2DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return TX1
        End Function

        Public Function TY2DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return TY1
        End Function

        Public Function TX3DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return TX1
        End Function

        Public Function TY3DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return Y3
        End Function

        Public Function TX4DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return TX1
        End Function

        Public Function TY4DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return TY3
        End Function

        Public Function Z1DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            ' Heights use a factor of 10000 rather than 5000: Hauteur1 3 with Echelle 0.01 gives
            ' 300.
            Return Math.Round(Me.GP(Of Echafaudage)().Structure_Echafaudage.HAUT1.Hauteur1 * 10000 * Me.GP(Of Echafaudage)().Echelle)
        End Function

         Public Function Z2DefinedRule(root As ISmartDataset, value As [Double]) As [Double]
            Return Math.Round(Me.GP(Of Echafaudage)().Structure_Echafaudage.HAUT2.Hauteur2 * 10000 * Me.GP(Of Echafaudage)().Echelle)
        End Function
        
         Public Function RDefinedRule(root As ISmartDataset, value As [String]) As [String]
            ' The colour components are fixed strings that Chaine copies unchanged.
            Return "100"
        End Function

        Public Function GDefinedRule(root As ISmartDataset, value As [String]) As [String]
            Return "160"
        End Function
         Public Function BDefinedRule(root As ISmartDataset, value As [String]) As [String]
            Return "200"
        End Function
#End Region

    End Class
End Namespace
