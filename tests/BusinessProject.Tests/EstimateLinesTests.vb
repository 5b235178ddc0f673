Imports System.Reflection
Imports Minetec.SmartDataset
Imports MySqlConnector
Imports BusinessProject.SCH_Definition
Imports BusinessProject.SCH_Nomenclature

''' <summary>Estimate lines: a new line through Echafaudage2, the pricing rules of its bill of materials, duplicate and delete.</summary>
Public Class EstimateLinesTests
    ''' <summary>
    ''' Every test that uses this estimate recreates it through WithEstimate, which also removes its
    ''' lines before and after the test.
    ''' </summary>
    Private Const EstimateId As String = "T10-EST-1"

    ''' <summary>The program's files are beside the tests.</summary>
    Shared Sub New()
        ' A shared constructor runs once, before the class is first used, so the path is set
        ' before any test builds forms or loads .xsds files.
        Minetec.Common.ApplicationPathHelper.Assemblies = AppDomain.CurrentDomain.BaseDirectory
    End Sub


    Private Shared Function Lines() As List(Of ISmartDataset)
        ' The filter is an expression with the id in double quotes, the same syntax the filter
        ' rules produce in the customer tests.
        Return CommandsHelper.SmartDatasetCollectionEstimatesLines.Select("EstimatesLines.EstimateId = """ & EstimateId & """").ToList()
    End Function

    ''' <summary>
    ''' The field name must match exactly, since there is no IgnoreCase. A missing field makes
    ''' GetValue throw.
    ''' </summary>
    Private Shared Function Member(f As Object, name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Private Shared Sub Click(f As Object, handler As String)
        ' Calls the named event handler directly with a Nothing sender and empty arguments. This
        ' skips whatever enabled state the button has.
        f.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>A new line of a test estimate through CommandsHelper.NewEstimateLine, its form driven as a user would:
    ''' L1 20 m, H1 10 m, "Valider dimensions façade", "Liste du matériel", Valider the list, Valider the form.</summary>
    Private Shared Sub NewLine()
        ' stage makes each action happen once, even though the timer ticks every 300 ms while the
        ' same form stays on top. Stage 0 fills the façade, 1 validates the bill of materials, 2
        ' validates Echafaudage2, and 3 does nothing more.
        Dim stage As Integer = 0
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                ' Unlike in Modal, the last open form is taken with no check on visibility or MDI
                ' parent.
                Dim last = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                If TypeOf last Is Echafaudage2 AndAlso stage = 0 Then
                    stage = 1
                    DirectCast(Member(last, "textBox5"), Control).Text = "20"
                    DirectCast(Member(last, "textBox6"), Control).Text = "10"
                    Click(last, "Button4Click")
                    ' Button3Click opens Frm_Nomenclature modally. It is queued with BeginInvoke
                    ' so that its loop runs outside this tick, where the next tick can find that
                    ' form.
                    last.BeginInvoke(New Action(Sub() Click(last, "Button3Click")))
                ElseIf TypeOf last Is Frm_Nomenclature AndAlso stage = 1 Then
                    stage = 2
                    Click(last, "BtnOkClick")
                ElseIf TypeOf last Is Echafaudage2 AndAlso stage = 2 Then
                    stage = 3
                    Click(last, "BtnOkClick")
                ElseIf last IsNot Nothing AndAlso TypeOf last IsNot Echafaudage2 AndAlso TypeOf last IsNot Frm_Nomenclature Then
                    last.Close()
                End If
            End Sub
        timer.Start()
        Try
            Dim estimate = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartEstimate(CommandsHelper.SmartDatasetCollectionEstimates.Get(EstimateId), False)
            ' This call returns only after Echafaudage2 closes, once stage 3 has validated it.
            CommandsHelper.NewEstimateLine(estimate, "Echafaudage.xsds", "NOMENCLATURE.xsds", "Echafaudage2")
        Finally
            timer.Dispose()
        End Try
    End Sub

    Private Shared Sub WithEstimate(test As Action)
        ' Leftover lines and the estimate are removed before the insert, so the line numbers start
        ' at 1. The Finally block removes them again even when the test fails.
        Sql("DELETE FROM EstimatesLines WHERE EstimateId = @p0", EstimateId)
        Sql("DELETE FROM Estimates WHERE EstimateId = @p0", EstimateId)
        Sql("INSERT INTO Estimates (EstimateId, Designation, Inactif) VALUES (@p0, 'Test des lignes', 0)", EstimateId)
        Try
            test()
        Finally
            Sql("DELETE FROM EstimatesLines WHERE EstimateId = @p0", EstimateId)
            Sql("DELETE FROM Estimates WHERE EstimateId = @p0", EstimateId)
        End Try
    End Sub

    <Fact>
    Public Sub NewLineThroughEchafaudage2GivesBaysLevelsAnchorsAndBillOfMaterials()
        WithEstimate(
            Sub()
                NewLine()
                Dim line = Assert.Single(Lines())
                Assert.Equal(1, CInt(line("Line").Value))
                ' ConfigurationData holds the line's scaffold definition as text. Loading it into
                ' Echafaudage lets the counts be read as properties.
                Dim e As New Echafaudage(BusinessHelper.CreateSmartDataSetFromText(line("ConfigurationData").ToString))
                ' 20 m in bays of 3 m; 10 m high above a first floor at 1 m, a level every 2 m; 200 m² with an anchor per 20 m².
                Assert.Equal(6, e.Structure_Echafaudage.TRAVEES.Nb_Travees)
                Assert.Equal(5, e.Structure_Echafaudage.TRAVEES.TRAVEE.NIVEAUX.Nb_Niveaux)
                Assert.Equal(10, e.Ancrage.NbAncrages)
                Dim lignes = New Liste_Nomenclature(BusinessHelper.CreateSmartDataSetFromText(line("TechnicalData").ToString)).LIGNES
                ' ToDictionary throws on a repeated key, so this also expects each article to
                ' appear on only one line.
                Dim quantites = lignes.GetChilds(Of LIGNE)().ToDictionary(Function(l) l.Key, Function(l) CInt(l.Quantite))
                ' 30 cells: a frame, a ledger, a toe board and a guardrail each; base jacks on level 1; the access bay (3)
                ' has trapdoor floors above level 1; the anchors.
                Assert.Equal(New Dictionary(Of String, Integer) From {{"T14_0700", 30}, {"T14_3000", 30}, {"VR40", 6}, {"PLA3", 26}, {"PL15", 30}, {"GCM", 30}, {"PLI3", 2}, {"TRA3", 2}, {"ANC1", 10}}, quantites)
                ' With no discount, the net total equals the tariff total.
                Assert.Equal(7110.0, lignes.Total_Prix_Tarif)
                Assert.Equal(7110.0, lignes.Total_Prix_Net)
                ' Including VAT at 20 %, 7110 × 1.2 = 8532.
                Assert.Equal(8532.0, lignes.TotalTTC)
            End Sub)
    End Sub

    ''' <summary>Two lines priced by the NOMENCLATURE rules: list price 100 (cost 60) ×2 and 50 (cost 40) ×4.</summary>
    Private Shared Function Liste(ByRef stepper As SmartDataStepper2) As LIGNES
        ' The stepper is started on the dataset so that its rules recompute when fields change.
        ' The caller must stop it, which the pricing test does in Finally.
        Dim sd = BusinessHelper.CreateSmartDataSetFromFile("NOMENCLATURE.xsds")
        stepper = New SmartDataStepper2(sd)
        stepper.Start()
        Dim lignes = New Liste_Nomenclature(sd).LIGNES
        For Each p In {Tuple.Create(100.0, 60.0, 2), Tuple.Create(50.0, 40.0, 4)}
            ' Raising Nombre_Composants adds a line, and the new line is the last child.
            lignes.Nombre_Composants += 1
            Dim l = lignes.GetChilds(Of LIGNE)().Last()
            l.Variable_Calcul = 1
            l.ShortText = p.Item1
            l.Prix_Commercial = p.Item2
            l.Quantite = p.Item3
        Next
        Return lignes
    End Function

    <Fact>
    Public Sub PricingRulesGiveNetPricesMarginsDiscountsVatAndTotals()
        Dim stepper As SmartDataStepper2 = Nothing
        Dim lignes = Liste(stepper)
        Try
            Dim l1 = lignes.GetChilds(Of LIGNE)().First(), l2 = lignes.GetChilds(Of LIGNE)().Last()
            ' The list price by default: margin on the selling price, totals, VAT at 20 %.
            Assert.Equal(100.0, l1.Prix_Vente_Net)
            Assert.Equal(40.0, l1.TauxDeMarge)
            Assert.Equal(400.0, lignes.Total_Prix_Net)
            Assert.Equal(80.0, lignes.MontantTVA)
            Assert.Equal(480.0, lignes.TotalTTC)
            Assert.Equal(120.0, lignes.Marge_PC_Com_Valeur)
            Assert.Equal(30.0, lignes.Marge_PC_Com_Pourcentage)
            ' The price copied from the list price is not an entry: it follows a new list price.
            l1.ShortText = 120
            Assert.Equal(120.0, l1.Prix_Vente_Net)
            l1.ShortText = 100
            ' An entered net price: the line's discount follows.
            l1.Prix_Vente_Net = 80
            Assert.True(l1.Prix_Vente_Net_Saisi)
            ' 80 against a list price of 100 is a 20 % discount. The total becomes 80 × 2 + 200 =
            ' 360, which is 40 or 10 % below 400.
            Assert.Equal(20.0, l1.Remise_Composant)
            Assert.Equal(360.0, lignes.Total_Prix_Net)
            Assert.Equal(10.0, lignes.Remise_Totale)
            Assert.Equal(40.0, lignes.RemiseEnEuro)
            ' An imposed margin on a line gives its price from the cost.
            l2.TauxDeMarge_Impose = 50
            ' With a 50 % margin on the selling price, the price is 40 / (1 − 0.5) = 80.
            Assert.Equal(80.0, l2.Prix_Vente_Net)
            ' An imposed global discount comes before the entered price.
            lignes.Remise_Totale_Imposee = 10
            ' The 10 % applies to each list price, giving 90 and 45. This overrides both the
            ' entered 80 and the imposed margin. The total is 90 × 2 + 45 × 4 = 360.
            Assert.Equal(90.0, l1.Prix_Vente_Net)
            Assert.Equal(45.0, l2.Prix_Vente_Net)
            Assert.Equal(360.0, lignes.Total_Prix_Net)
            ' An imposed commercial margin on the list sets the net total from the costs (280 / 0.8).
            lignes.Remise_Totale_Imposee = 0
            lignes.Marge_PC_Com_Pourcentage_Imposee = 20
            Assert.Equal(350.0, lignes.Total_Prix_Net)
            ' A 20 % margin on a net total of 350 leaves 280 of costs. With VAT, 350 × 1.2 = 420.
            Assert.Equal(420.0, lignes.TotalTTC)
        Finally
            stepper.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub DuplicateAndDeleteALine()
        WithEstimate(
            Sub()
                NewLine()
                Dim original = Assert.Single(Lines())
                CommandsHelper.DuplicateEstimateLines(EstimateId, 1, EstimateId, -1, False)
                Dim copies = Lines().OrderBy(Function(l) CInt(l("Line").Value)).ToList()
                Assert.Equal({1, 2}, copies.Select(Function(l) CInt(l("Line").Value)))
                Assert.Equal(original("TechnicalData").ToString, copies(1)("TechnicalData").ToString)
                ' The copy keeps the technical data but gets a Guid of its own.
                Assert.NotEqual(copies(0)("Guid").ToString, copies(1)("Guid").ToString)
                CommandsHelper.DeleteEstimateLine(EstimateId, 1)
                Assert.Equal(2, CInt(Assert.Single(Lines())("Line").Value))
            End Sub)
    End Sub
    ''' <summary>A form that the code opens modally, read and closed from within its modal loop.</summary>
    Private Shared Function Shown(Of T As Form)(open As Action, read As Func(Of T, String)) As String
        Dim result As String = Nothing
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                ' The first open form of type T is read on the tick after it appears.
                Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                ' Once a result is set, later ticks do nothing while the closed form's dialog
                ' unwinds. If the form never opens, Nothing is returned.
                If f Is Nothing OrElse result IsNot Nothing Then Exit Sub
                result = read(f)
                f.Close()
            End Sub
        timer.Start()
        Try
            open()
        Finally
            timer.Dispose()
        End Try
        Return result
    End Function

    <Fact>
    Public Sub ConfigurationAndTechnicalDataShowTheLinesData()
        WithEstimate(
            Sub()
                NewLine()
                ' The display commands show the current line, so it is set to the line just
                ' created.
                CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent = Lines().Single()
                ' Joins the first cell of each row of the form's tree grid. The result follows the
                ' rich text after a '|', and Split("|"c)(1) reads it back.
                Dim tree = Function(f As Form) String.Join(" ", DirectCast(Member(f, "treeDatagridView1"), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                Dim configuration = Shown(Of FormConfigurationData)(AddressOf CommandsHelper.DisplayEstimateConfiguration, Function(f) DirectCast(Member(f, "richTextBox1"), Control).Text & "|" & tree(f))
                Assert.Contains("<Nb_Travees>6</Nb_Travees>", configuration)
                Assert.Contains("Structure_Echafaudage", configuration.Split("|"c)(1))
                Dim technique = Shown(Of FormTechnicalData)(AddressOf CommandsHelper.DisplayEstimateTechnicalData, Function(f) DirectCast(Member(f, "richTextBox1"), Control).Text & "|" & tree(f))
                Assert.Contains("<Key>ANC1</Key>", technique)
                Assert.Contains("LIGNE", technique.Split("|"c)(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheRetouchesBayLengthListShowsTheCurrentBayAndChangesIt()
        WithEstimate(
            Sub()
                Dim estimate = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartEstimate(CommandsHelper.SmartDatasetCollectionEstimates.Get(EstimateId), False)
                Dim lengths = Shown(Of Echafaudage2)(
                    Sub() CommandsHelper.NewEstimateLine(estimate, "Echafaudage.xsds", "NOMENCLATURE.xsds", "Echafaudage2"),
                    Function(f)
                        DirectCast(Member(f, "textBox5"), Control).Text = "20"
                        DirectCast(Member(f, "textBox6"), Control).Text = "10"
                        Click(f, "Button4Click")
                        Dim combo = DirectCast(Member(f, "combo_Long_travee"), Minetec.Components.ComboBox)
                        Dim shownKey = combo.Key
                        ' Choosing the 2500 item is expected to update the current bay's Longueur
                        ' straight away through the binding. That new value is read on the next
                        ' line.
                        combo.SelectedItem = combo.Items.OfType(Of Minetec.Common.KeyText)().Single(Function(k) k.Key = "2500")
                        Return shownKey & "|" & CStr(DirectCast(DirectCast(Member(f, "SourceTravees"), BindingSource).Current, ISmartDataset)("Longueur").Value)
                    End Function)
                ' "3000" is the key shown for the current bay before the change, and "2500" is its
                ' length after.
                Assert.Equal("3000|2500", lengths)
            End Sub)
    End Sub

    <Fact>
    Public Sub FrmConfigOpensOnTheScaffoldDefinition()
        ' If SmartDatasetConfiguration is Nothing, ?. gives Nothing, and & treats it as an empty
        ' string. The expected "/Echafaudage" therefore means the property is empty or unnamed,
        ' while the binding source holds the dataset named Echafaudage.
        Dim racine = Shown(Of Frm_Config)(Sub() Call New Frm_Config().ShowDialog(), Function(f) f.SmartDatasetConfiguration?.Name & "/" & DirectCast(Member(f, "smartDataSetBindingSourceConfiguration"), Minetec.Components.SmartDataSetBindingSource).SmartDataset.Name)
        Assert.Equal("/Echafaudage", racine)
    End Sub

End Class
