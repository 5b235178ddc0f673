' Lists estimates in a grid bound to a collection, fills an extra phone column from each row's
' customer, and keeps the current estimate line in step with the selected estimate. The
' constructor subscribes to position changes and to changes of the shared estimates collection,
' then runs the position logic once so the lines collection matches the starting row. The whole
' phone column is refilled on load, on first activation and on every estimates change, while a
' position change fills only the current row when its phone cell is empty. Load also copies the
' user's region and country into the search filter.
Imports System.Windows.Forms
Imports Minetec.Common
Imports Minetec.ControlsHelper
Imports Minetec.SmartDataset
Imports Minetec.BusinessHelper
Imports Minetec.SmartDatasetCollection
Imports System.Collections.Generic
Imports Minetec.Components
Imports System.Linq
Imports Minetec.SmartDictionary


Partial Public Class FormEstimates
	Inherits Minetec.Components.Toolkit.MinetecForm

    ''' <summary>
    ''' Counts activations so the full phone refresh on Activated runs only the first time.
    ''' </summary>
    Private pass As Integer = 0

    Public Sub New()
        ' Cet appel de méthode est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Dim x As New SmartBindingSourceWithSmartDataCollection(Me.smartBindingSourceSmartDataCollection)
        AddHandler smartBindingSourceSmartDataCollection.PositionChanged, AddressOf SmartBindingSourcePositionChanged
        ' Called directly so the current estimate line is set for the initial position before any
        ' user move.
        SmartBindingSourcePositionChanged(Nothing, System.EventArgs.Empty)
        AddHandler CommandsHelper.SmartDatasetCollectionEstimates.Changed, AddressOf SmartDatasetCollectionEstimatesChanged

    End Sub

    Sub FormEstimatesLoad(sender As Object, e As EventArgs)
        Try
            ' The filter object wraps the filter dataset; the user's Country is stored in the
            ' Secteur field.
            Dim filt As New SCH_Filtres_Recherche_Devis.Filtres(Me.smartDataSetBindingSourceFiltre.SmartDataset)
            filt.User.Region = CommandsHelper.SmartUser.Region
            filt.User.Secteur = CommandsHelper.SmartUser.Country
            filt.Inference = Not filt.Inference
        Catch ex As Exception
            ' A failure here is only traced; the phone refresh below still runs.
            BusinessHelper.TraceErreur("FormEstimatesLoad : " & ex.Message)
        End Try
        actualiseColTelephone()

    End Sub

    Sub ComboBox1SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' For each grid row, reads the customer id, looks up that customer and copies its Phone into
    ''' ColTelephone; rows whose customer is not found keep their current value.
    ''' </summary>
    Sub actualiseColTelephone()
        Dim id As String
        Dim smartdataset As ISmartDataset
        Try
            For Each r As DataGridViewRow In Me.datagridView1.Rows
                ' Per-row handler so one bad id or lookup does not stop the other rows.
                Try
                    id = CType(r.Cells(customerIdDataGridViewTextBoxColumn.Name).Value, String)
                    smartdataset = CommandsHelper.SmartDatasetCollectionCustomers.Get(id)
                    If smartdataset IsNot Nothing Then
                        r.Cells(ColTelephone.Name).Value = smartdataset.Item("Phone").Value
                    End If
                Catch ex As Exception
                    BusinessHelper.TraceErreur("actualiseColTelephone : " & ex.Message)
                End Try
            Next
            Me.datagridView1.Refresh()
        Catch ex As Exception
            BusinessHelper.TraceErreur("actualiseColTelephone : " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Makes the line with the highest Line number of the current estimate the current estimate
    ''' line, or Nothing when there is no current estimate or it has no lines.
    ''' </summary>
    Private Sub SmartBindingSourcePositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.smartBindingSourceSmartDataCollection.Current IsNot Nothing Then

            Dim smartdataset As ISmartDataset = DirectCast(Me.smartBindingSourceSmartDataCollection.Current, ISmartDataset)

            Dim filter As String
            If smartdataset IsNot Nothing Then
                filter = "EstimatesLines.EstimateId = " + SqlStringHelper.DoubleQuotes(smartdataset.PrimaryKey.Value)
            Else
                filter = "EstimatesLines.EstimateId = " + SqlStringHelper.DoubleQuotes("")
            End If
            Dim smartDatasetsLine As IEnumerable(Of ISmartDataset) = CommandsHelper.SmartDatasetCollectionEstimatesLines.Select(filter)

            If smartDatasetsLine.Any Then
                Dim lastLine As ISmartDataset = Nothing
                Dim lastLineNumber As Integer = 0
                For Each smartdatasetLine As ISmartDataset In smartDatasetsLine

                    If lastLineNumber < smartdatasetLine("Line").ToInteger Then
                        lastLineNumber = smartdatasetLine("Line").ToInteger
                        lastLine = smartdatasetLine
                    End If
                    If lastLine Is Nothing Then
                        lastLine = smartdatasetLine
                    End If
                Next
                CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent = lastLine
            Else
                CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent = Nothing
            End If
        Else
            CommandsHelper.SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent = Nothing
        End If

        Try
            If Me.datagridView1.Rows.Count <> 0 Then
                ' The binding source Position is used as the grid row index.
                Dim ligne As DataGridViewRow = Me.datagridView1.Rows(Me.smartBindingSourceSmartDataCollection.Position)

                ' The lookup runs only when the cell is still empty, so an already filled phone is
                ' not fetched again.
                If ligne.Cells(ColTelephone.Name).Value Is Nothing OrElse ligne.Cells(ColTelephone.Name).Value = "" Then
                    Dim id As String = CType(ligne.Cells(customerIdDataGridViewTextBoxColumn.Name).Value, String)

                    Dim smartdataset As ISmartDataset = CommandsHelper.SmartDatasetCollectionCustomers.Get(id)
                    If smartdataset IsNot Nothing Then
                        ligne.Cells(ColTelephone.Name).Value = smartdataset.Item("Phone").Value
                    End If
                End If
            End If
        Catch ex As Exception
            BusinessHelper.TraceErreur("SmartBindingSourcePositionChanged : " & ex.Message)
        End Try

    End Sub

    Sub SmartDatasetCollectionEstimatesChanged(sender As Object, e As Minetec.SmartDatasetCollection.SmartCollectionChangedEventArgs)
        actualiseColTelephone()
    End Sub

    Sub FormEstimatesActivated(sender As Object, e As EventArgs)
        ' Later activations do nothing.
        If pass > 0 Then

        Else
            actualiseColTelephone()
            pass += 1
        End If
    End Sub
End Class
