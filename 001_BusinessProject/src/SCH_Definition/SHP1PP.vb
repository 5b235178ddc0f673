' Builds a "shp" record whose values all come from DefinedRule functions on this partial class,
' driven by the Echafaudage lengths, heights and Echelle scale. Two x positions come from LONG1
' and LONG2 and two y positions are fixed at 15500 and 16000, with the other corner and T-prefixed
' rules copying those values through other members. Z1 and Z2 bound one 2000-unit level band
' chosen by BandeauNiveau.NiveauSelectionne. ChaineDefinedRule joins every resulting value with
' "$".
Option Explicit On
Option Strict On
#Region "System.Collections.Generic"
#End Region
#Region "System.Text"
#End Region
#Region "Minetec.Common"
Imports Minetec.Common
#End Region
#Region "Minetec.SmartDataset"
Imports Minetec.SmartDataset
#End Region

Namespace SCH_Definition
Partial Public NotInheritable Class SHP1PP
    Public Function ChaineDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String
        ' The field order is fixed: "shp", four pairs, four T-prefixed pairs, Z1, Z2, then the
        ' three text rules, giving twenty-two "$"-separated fields.
        Return "shp" & "$" & Me.X1 & "$" & Me.Y1 & "$" & Me.X2 & "$" & Me.Y2 & "$" & Me.X3 & "$" & Me.Y3 & "$" & Me.X4 & "$" & Me.Y4 & "$" & Me.TX1 & "$" & Me.TY1 & "$" & Me.TX2 & "$" & Me.TY2 & "$" & Me.TX3 & "$" & Me.TY3 & "$" & Me.TX4 & "$" & Me.TY4 & "$" & Me.Z1 & "$" & Me.Z2 & "$" & Me.R & "$" & Me.G & "$" & Me.B
    End Function
    Public Function X1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        ' Longueur1 is negated, multiplied by 10000, then scaled and rounded (Math.Round rounds
        ' midpoints to even). With Longueur1 2.5 and Echelle 0.1 the result is -2500.
        Return Math.Round(-(GP(Of Echafaudage)().Structure_Echafaudage.LONG1.Longueur1 * 10000) * GP(Of Echafaudage)().Echelle)

    End Function
    Public Function Y1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Math.Round(15500 * GP(Of Echafaudage)().Echelle)

    End Function
    Public Function X2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        ' Unlike X1DefinedRule this is not negated, so the two x values lie on opposite sides of
        ' zero when both lengths are positive.
        Return Math.Round(GP(Of Echafaudage)().Structure_Echafaudage.LONG2.Longueur2 * 10000 * GP(Of Echafaudage)().Echelle)

    End Function
    Public Function Y2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        ' Reuses Me.Y1, so both of these rules give the 15500-based value.
        Return Me.Y1

    End Function
    Public Function X3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.X1

    End Function
    Public Function Y3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        ' With Echelle 0.1 this is 1600, against 1550 from Y1DefinedRule.
        Return Math.Round(16000 * GP(Of Echafaudage)().Echelle)

    End Function
    Public Function X4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.X2

    End Function
    Public Function Y4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.Y3

    End Function
    Public Function TX1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.X1

    End Function
    Public Function TY1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.Y1

    End Function
    Public Function TX2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.X2

    End Function
    Public Function TY2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        ' Chains through TY1 to Y1, so changing Y1DefinedRule moves TY1, TY2 and Y2 together.
        Return Me.TY1

    End Function
    Public Function TX3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.TX1

    End Function
    Public Function TY3DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.Y3

    End Function
    Public Function TX4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.TX2

    End Function
    Public Function TY4DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        Return Me.TY3

    End Function
    Public Function Z1DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        ' Level offset uses NiveauSelectionne minus 2; with Mini 400, Hauteur 1000, level 3 and
        ' Echelle 1 this gives (400 + 1000 + 2000) * 10 = 34000.
        Return Math.Round(((GP(Of Echafaudage)().Verin_Depart.Hauteur_Premier_Plancher.Mini + GP(Of Echafaudage)().Modele.Hauteur + 2000 * ((GP(Of BandeauNiveau)().NiveauSelectionne) - 2)) * 10) * GP(Of Echafaudage)().Echelle)

    End Function
    Public Function Z2DefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double

        ' Same formula with NiveauSelectionne minus 1, so Z2 sits 20000 * Echelle above Z1; the
        ' example above gives 54000.
        Return Math.Round((GP(Of Echafaudage)().Verin_Depart.Hauteur_Premier_Plancher.Mini + GP(Of Echafaudage)().Modele.Hauteur + 2000 * ((GP(Of BandeauNiveau)().NiveauSelectionne) - 1)) * 10 * GP(Of Echafaudage)().Echelle)

    End Function
    Public Function RDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String

        ' Constant text, not derived from the dataset, passed unchanged into the record.
        Return "250"

    End Function
    Public Function GDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String

        Return "231"

    End Function
    Public Function BDefinedRule(ByVal root As ISmartDataset, ByVal value As String) As String

        Return "0"

    End Function
End Class
End Namespace
