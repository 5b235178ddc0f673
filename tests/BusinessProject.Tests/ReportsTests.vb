Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Minetec.SmartBuilder.UI
Imports Minetec.SmartDataset
Imports MySqlConnector
Imports Xunit

''' <summary>
''' The reports of an estimate as FormWorkSpace's four buttons make them: Alimentation_SmartDataSet_Report
''' fills Sds_Report from the selected estimate, its customer, the user and the bill of materials of
''' the selected line, then the button's ReportBuilder writes the .docx of its template.
''' The estimate T11_E1 of customer T11_C1 has one line whose bill of materials (NOMENCLATURE, its
''' rules running) holds 40 frames at 50 (net 45), 60 boards at 40 and a guard rail not used.
''' </summary>
Public Class ReportsTests
    Implements IDisposable


    ' The rows go in by SQL: forms of other tests may still listen to the collections' changes.
    Public Sub New()
        Minetec.Common.ApplicationPathHelper.Assemblies = AppDomain.CurrentDomain.BaseDirectory
        Dispose()
        Dim bom As ISmartDataset = BusinessHelper.CreateSmartDataSetFromFile("NOMENCLATURE")
        Dim stepper As New SmartDataStepper2(bom)
        stepper.Start()
        Dim lignes = New SCH_Nomenclature.Liste_Nomenclature(bom).LIGNES
        lignes.Nombre_Composants = 3
        Dim keys = {"T11_CADRE", "T11_PLANCHER", "T11_GC"}, quantities = {40, 60, 0}, prices = {50.0, 40.0, 10.0}, weights = {12.5, 18.2, 3.0}, costs = {30.0, 25.0, 5.0}
        For i = 0 To 2
            Dim ligne = lignes.LIGNE.At(i)
            ligne.Key = keys(i) : ligne.Quantite = quantities(i) : ligne.ShortText = prices(i) : ligne.Poids = weights(i) : ligne.Prix_Commercial = costs(i)
        Next
        lignes.LIGNE.At(0).Prix_Vente_Net = 45.0
        stepper.Stop()
        Sql("INSERT INTO Customers (CustomerId, CompanyName, City) VALUES (@p0, @p1, @p2)", "T11_C1", "T11 Batiment SA", "Lyon")
        Sql("INSERT INTO Estimates (EstimateId, CustomerId, Inactif) VALUES (@p0, @p1, 0)", "T11_E1", "T11_C1")
        Sql("INSERT INTO EstimatesLines (Guid, EstimateId, Line, TechnicalData) VALUES (@p0, @p1, 1, @p2)", "T11_L1", "T11_E1", BusinessHelper.SerializeSmartDataSetToText(bom))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sql("DELETE FROM EstimatesLines WHERE EstimateId = @p0", "T11_E1")
        Sql("DELETE FROM Estimates WHERE EstimateId = @p0", "T11_E1")
        Sql("DELETE FROM Customers WHERE CustomerId = @p0", "T11_C1")
    End Sub

    <Theory>
    <InlineData("reportBuilder1", "Total net HT : 4 200,00 €")>
    <InlineData("reportBuilder2", "Remise en euros : 200,00 €")>
    <InlineData("reportBuilder3", "Poids total : 1 592,000 kg")>
    <InlineData("reportBuilder4", "Marge commerciale : 1 500,00 € (35,71 %)")>
    Public Sub AReportOfAnEstimateHoldsItsCustomerItsLinesAndItsTotals(builder As String, total As String)
        Using form As New FormWorkSpace()
            CommandsHelper.SmartDatasetCollectionEstimates.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionEstimates.Get("T11_E1")
            CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent = CommandsHelper.GetSmartDatasetEstimateLine("T11_E1", 1)
            CommandsHelper.SmartDatasetCollectionUsers.SmartDatasetCurrent = CommandsHelper.SmartDatasetCollectionUsers.Get("ADMIN")
            Assert.True(form.Alimentation_SmartDataSet_Report())
            Dim reportBuilder = DirectCast(GetType(FormWorkSpace).GetField(builder, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), ReportBuilder)
            reportBuilder.OpenReportAfterGenerate = False
            reportBuilder.OutputFolderReports = form.DossierReport
            Dim file = reportBuilder.GenerateTemplateToOpenXml()
            Dim text As String
            Using zip = ZipFile.OpenRead(file), reader As New StreamReader(zip.GetEntry("word/document.xml").Open())
                text = Regex.Replace(reader.ReadToEnd(), "<[^>]+>", "|")
            End Using
            IO.File.Delete(file)
            Assert.Contains("T11 Batiment SA", text)
            Assert.Contains("|T11_CADRE|", text)
            Assert.Contains("|T11_PLANCHER|", text)
            Assert.DoesNotContain("T11_GC", text)
            Assert.Contains(total, text)
        End Using
    End Sub
End Class
