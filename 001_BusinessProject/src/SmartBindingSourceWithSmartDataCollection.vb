' Keeps a binding source's current row and a named smart dataset collection's current item in
' step, in both directions. The constructor finds the collection through the service manager by
' the name stored on the binding source, hooks events on both objects, and then pushes the binding
' source's current row into the collection once. Each handler detaches the handler on the other
' side while it writes, so the change it causes does not come back as a second update. Items are
' matched by their primary key value compared as text, and disposing the binding source unhooks
' all three handlers.
Imports Minetec.Components
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports Minetec.SmartDatasetCollection

Public Class SmartBindingSourceWithSmartDataCollection

#Region "Membres"
    Private _SmartBindingSource As SmartBindingSource
    Private _SmartDatasetCollectionManager As ISmartDatasetCollectionManager
    Private _SmartDatasetCollection As ISmartDatasetCollection
    Private _PrimaryKeyName As String = ""
    Private _SmartDatasetCollectionName As String = ""
    Private SmartDatasetManager As ClassSmartCollectionManager
#End Region

#Region "Propriétés"
    Public ReadOnly Property SmartDataCollection() As ISmartDatasetCollection
        Get
            Return _SmartDatasetCollection
        End Get
    End Property

#End Region

#Region "Constructeur"
    Public Sub New(ByVal smartBindingSource As SmartBindingSource)

        _SmartDatasetCollectionName = smartBindingSource.SmartDatasetCollection
        ' A missing collection name fails here, before any service lookup is made.
        If String.IsNullOrEmpty(_SmartDatasetCollectionName) Then
            Throw New Exception("Le nom de SmartDatasetCollection n'a pas été renseigné !")
        End If
        Try
            _SmartDatasetCollectionManager = Minetec.Common.Services.ServicesManager.Services.GetService(Of ISmartDatasetCollectionManager)()
            _SmartDatasetCollection = _SmartDatasetCollectionManager.Get(_SmartDatasetCollectionName)
            SmartDatasetManager = New ClassSmartCollectionManager(_SmartDatasetCollection)
        Catch ex As Exception
            Throw ex
        End Try
        _SmartBindingSource = smartBindingSource
        ' The key name is read once, and every later row match in GetPositionSmartDataset compares
        ' on this field.
        _PrimaryKeyName = _SmartDatasetCollection.PrimaryKeyName
        AddHandler _SmartDatasetCollection.SmartDatasetCurrentChanged, AddressOf SmartDatasetCurrentChanged
        AddHandler _SmartDatasetCollection.Changed, AddressOf SmartDatasetCollection_Changed
        AddHandler _SmartBindingSource.PositionChanged, AddressOf _SmartBindingSourcePositionChanged
        AddHandler _SmartBindingSource.Disposed, AddressOf _SmartBindingSourceDisposed
        ' The initial call copies the binding source's current row into the collection before any
        ' event has been raised.
        _SmartBindingSourcePositionChanged(_SmartBindingSource, EventArgs.Empty)
    End Sub


#End Region

    ''' <summary>
    ''' When the collection's contents change, clearing and then restoring the collection name on
    ''' the binding source makes it bind the list again. Its position is then moved back onto the
    ''' collection's current item.
    ''' </summary>
    Private Sub SmartDatasetCollection_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveHandler _SmartBindingSource.PositionChanged, AddressOf _SmartBindingSourcePositionChanged
        _SmartBindingSource.SmartDatasetCollection = ""
        _SmartBindingSource.SmartDatasetCollection = _SmartDatasetCollectionName
        Dim ipos As Integer = GetPositionSmartDataset(_SmartDatasetCollection.SmartDatasetCurrent, True)

        ' If the current item is no longer in the list, the grid moves to the first row when
        ' nothing is selected. An empty list makes that assignment fail silently. The collection
        ' then adopts whatever row is current, which can be Nothing.
        If ipos = -1 Then
            If _SmartBindingSource.Current Is Nothing Then
                Try
                    _SmartBindingSource.Position = 0
                Catch

                End Try

            End If
            _SmartDatasetCollection.SmartDatasetCurrent = TryCast(_SmartBindingSource.Current, ISmartDataset)
            ' SmartDatasetCurrentChanged may have reattached it; detached again before the single
            ' reattach below.
            RemoveHandler _SmartBindingSource.PositionChanged, AddressOf _SmartBindingSourcePositionChanged
        End If

        AddHandler _SmartBindingSource.PositionChanged, AddressOf _SmartBindingSourcePositionChanged


    End Sub

    ''' <summary>
    ''' The collection outlives the form: its handlers go with the form's binding source.
    ''' </summary>
    Private Sub _SmartBindingSourceDisposed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveHandler _SmartDatasetCollection.SmartDatasetCurrentChanged, AddressOf SmartDatasetCurrentChanged
        RemoveHandler _SmartDatasetCollection.Changed, AddressOf SmartDatasetCollection_Changed
        RemoveHandler _SmartBindingSource.PositionChanged, AddressOf _SmartBindingSourcePositionChanged
    End Sub

    ''' <summary>
    ''' Moves the binding source to the row matching the collection's new current item. The position
    ''' handler is detached while it does this so the move is not written back into the collection.
    ''' </summary>
    Private Sub SmartDatasetCurrentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveHandler _SmartBindingSource.PositionChanged, AddressOf _SmartBindingSourcePositionChanged
        Me.GetPositionSmartDataset(_SmartDatasetCollection.SmartDatasetCurrent, True)
        AddHandler _SmartBindingSource.PositionChanged, AddressOf _SmartBindingSourcePositionChanged
    End Sub

    ''' <summary>
    ''' Runs a linear scan over the bound list and returns the zero-based index of the first row
    ''' whose key text equals sd's key text. For keys "A","B","C" and sd keyed "B", i reaches 1 and
    ''' is returned. It returns -1 for Nothing or no match, and moves the binding source only when
    ''' position is True.
    ''' </summary>
    Public Function GetPositionSmartDataset(ByVal sd As ISmartDataset, ByVal position As Boolean) As Integer
        Dim i As Integer = -1
        If sd IsNot Nothing Then
            Dim s As String = sd(_PrimaryKeyName).ToString
            For Each ds As ISmartDataset In _SmartBindingSource.List
                i += 1
                If ds(_PrimaryKeyName).ToString = s Then
                    If position Then
                        _SmartBindingSource.Position = i
                    End If
                    Return i
                End If
            Next
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Copies the grid's selection into the collection while the current-changed handler is
    ''' detached, so the assignment does not move the grid again. Any failure during the lookup is
    ''' swallowed.
    ''' </summary>
    Private Sub _SmartBindingSourcePositionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            RemoveHandler _SmartDatasetCollection.SmartDatasetCurrentChanged, AddressOf Me.SmartDatasetCurrentChanged
        Catch ex As System.Exception

        End Try

        Try
            Dim smartDataset As ISmartDataset = TryCast(_SmartBindingSource.Current, ISmartDataset)
            If smartDataset IsNot Nothing Then
                BusinessHelper.TraceStopWatch(String.Format("SmartDataset courant de Collection {0} PrimaryKey Key {1} value {2}", _SmartDatasetCollection.Name, smartDataset.PrimaryKey.Key, smartDataset.PrimaryKey.Value), True)
                ' The collection's own instance is fetched by key value rather than the bound
                ' object itself being stored, with trace timing around the lookup.
                _SmartDatasetCollection.SmartDatasetCurrent = _SmartDatasetCollection.Get(smartDataset.PrimaryKey.Value)
                BusinessHelper.TraceStopWatch(String.Format("SmartDataset courant de Collection {0} PrimaryKey Key {1} value {2}", _SmartDatasetCollection.Name, smartDataset.PrimaryKey.Key, smartDataset.PrimaryKey.Value), False)
            Else
                _SmartDatasetCollection.SmartDatasetCurrent = Nothing
            End If
        Catch ex As System.Exception
        End Try

        Try
            AddHandler _SmartDatasetCollection.SmartDatasetCurrentChanged, AddressOf Me.SmartDatasetCurrentChanged
        Catch ex As System.Exception

        End Try

    End Sub


End Class
