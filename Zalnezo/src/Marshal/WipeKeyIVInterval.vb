' Holds two fixed lists of time intervals and a collection type that matches a requested interval
' to the nearest listed entry. Each entry is an IntervalItem that pairs an integer with a
' localized display name. Both shared lists are built once, when the class is first used, from the
' Zalnezo.WipeKeyIVInterval.Strings resources. A value of -1 marks the entry whose resource key
' names it infinite. Shared events with matching On methods let any code announce lock and unlock
' changes to every subscriber at once.
Namespace Marshal

    Public Class WipeKeyIVInterval

        ''' <summary>
        ''' Typed list of IntervalItem instances held by reference. It keeps insertion order, and
        ''' that order decides ties in GetItemByInterval.
        ''' </summary>
        Public Class WipeKeyIVIntervalCollection
            Inherits CollectionBase

            ''' <summary>
            ''' Casts the stored object back to IntervalItem, so only items added through this
            ''' class's methods are expected here.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal index As Integer) As IntervalItem
                Get
                    Return CType(Me.List.Item(index), IntervalItem)
                End Get
            End Property

            ''' <summary>
            ''' Wraps the value and label in a new IntervalItem and returns the index where it was
            ''' stored.
            ''' </summary>
            Public Function Add(ByVal interval As Integer, ByVal displayName As String) As Integer
                Return Me.List.Add(New IntervalItem(interval, displayName))
            End Function

            Public Function Add(ByVal wipeKeyIVInterval As IntervalItem) As Integer
                Return Me.List.Add(wipeKeyIVInterval)
            End Function

            ''' <summary>
            ''' Matching uses Equals, which IntervalItem does not override, so only the same
            ''' instance is removed and an item with equal values stays.
            ''' </summary>
            Public Sub Remove(ByVal wipeKeyIVInterval As IntervalItem)
                Me.List.Remove(wipeKeyIVInterval)
            End Sub

            Public Sub RemoveAt(ByVal index As Integer)
                Me.List.RemoveAt(index)
            End Sub

            ''' <summary>
            ''' Makes one pass and keeps two candidates: the smallest Interval that is at least the
            ''' request, and the largest non-negative Interval. The first candidate wins if it
            ''' exists, otherwise the second, and an empty list gives Nothing. With
            ''' WipeKeyIVIntervals, 45000 gives the 60000 entry. For 50000000 nothing is at or above
            ''' it, so the result falls back to 43200000. Any negative request such as -5 gives the
            ''' -1 entry, because -1 is the smallest value at or above it. When intervals are equal,
            ''' the earlier item is kept.
            ''' </summary>
            Public Function GetItemByInterval(ByVal interval As Integer) As IntervalItem
                Dim next_item_above_interval As IntervalItem = Nothing
                Dim item As IntervalItem
                Dim last_item_finite As IntervalItem = Nothing

                For Each item In Me.List
                    'section for non-infinite intervals
                    If next_item_above_interval Is Nothing Then
                        'set's the first item greater/equal to (>=) iterval
                        If item.Interval >= interval Then next_item_above_interval = item

                    Else
                        'search for the closest item greater/equal to (>=) interval
                        If item.Interval >= interval AndAlso item.Interval < next_item_above_interval.Interval Then next_item_above_interval = item

                    End If

                    'section for the fallback interval
                    If last_item_finite Is Nothing Then
                        'finds the first finite interval
                        If item.Interval >= 0 Then last_item_finite = item

                    Else
                        'searches for the longest finite interval if there're more
                        If item.Interval >= 0 AndAlso item.Interval > last_item_finite.Interval Then last_item_finite = item

                    End If
                Next

                'return the closest matching interval or the longest finite interval
                If Not next_item_above_interval Is Nothing Then
                    Return next_item_above_interval
                Else
                    Return last_item_finite
                End If
            End Function

            ''' <summary>
            ''' Adds the items in argument order, which is the order the shared lists keep and the
            ''' order that breaks ties in lookups.
            ''' </summary>
            Public Sub New(ByVal ParamArray intervals() As IntervalItem)
                Dim interval As IntervalItem
                For Each interval In intervals
                    Me.List.Add(interval)
                Next
            End Sub
        End Class

        ''' <summary>
        ''' Created once when the class is first used. The field cannot be reassigned, but its
        ''' contents can still change through Add and Remove. Entries rise from 10000 to 43200000,
        ''' with -1 last as the infinite choice. A new ResourceManager is built for each label.
        ''' </summary>
        Public Shared ReadOnly WipeKeyIVIntervals As WipeKeyIVIntervalCollection = New WipeKeyIVIntervalCollection( _
          New IntervalItem(10000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval10Seconds")), _
          New IntervalItem(30000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval30Seconds")), _
          New IntervalItem(60000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval1Minute")), _
          New IntervalItem(120000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval2Minutes")), _
          New IntervalItem(300000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval5Minutes")), _
          New IntervalItem(600000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval10Minutes")), _
          New IntervalItem(1200000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval20Minutes")), _
          New IntervalItem(1800000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval30Minutes")), _
          New IntervalItem(2700000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval45Minutes")), _
          New IntervalItem(3600000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval1Hour")), _
          New IntervalItem(7200000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval2Hours")), _
          New IntervalItem(10800000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval3Hours")), _
          New IntervalItem(21600000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval6Hours")), _
          New IntervalItem(43200000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval12Hours")), _
          New IntervalItem(-1, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("IntervalInfinite")) _
        )

        ''' <summary>
        ''' Same layout as WipeKeyIVIntervals over a shorter range, 5000 to 120000, with its own -1
        ''' entry. So GetItemByInterval(200000) finds nothing above the request and falls back to
        ''' 120000.
        ''' </summary>
        Public Shared ReadOnly ClearClipboardIntervals As WipeKeyIVIntervalCollection = New WipeKeyIVIntervalCollection( _
          New IntervalItem(5000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval5Seconds")), _
          New IntervalItem(10000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval10Seconds")), _
          New IntervalItem(15000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval15Seconds")), _
          New IntervalItem(20000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval20Seconds")), _
          New IntervalItem(30000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval30Seconds")), _
          New IntervalItem(45000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval45Seconds")), _
          New IntervalItem(60000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval1Minute")), _
          New IntervalItem(120000, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("Interval2Minutes")), _
          New IntervalItem(-1, New System.Resources.ResourceManager("Zalnezo.WipeKeyIVInterval.Strings", System.Reflection.Assembly.GetExecutingAssembly()).GetString("ClearClipboardIntervalInfinite")) _
        )

        ''' <summary>
        ''' Mutable pair of an interval value and its label. The collections hold the instance
        ''' itself, so changing Interval after adding it changes lookup results for every holder.
        ''' </summary>
        Public Class IntervalItem

            Private m_Interval As Integer
            Private m_DisplayName As String

            Public Property Interval() As Integer
                Get
                    Return m_Interval
                End Get
                Set(ByVal Value As Integer)
                    m_Interval = Value
                End Set
            End Property

            Public Property DisplayName() As String
                Get
                    Return m_DisplayName
                End Get
                Set(ByVal Value As String)
                    m_DisplayName = Value
                End Set
            End Property

            ''' <summary>
            ''' Returning the label makes default string conversion show the display name, or
            ''' Nothing if no label was found.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return m_DisplayName
            End Function

            Public Sub New(ByVal interval As Integer, ByVal displayName As String)
                m_Interval = interval
                m_DisplayName = displayName
            End Sub

        End Class

        ''' <summary>
        ''' Shared events: subscribers attach to the class, not to an instance. Each On method
        ''' raises its event synchronously to all of them on the caller's thread and does nothing
        ''' when no handler is attached.
        ''' </summary>
        Public Shared Event ApplicationLocked()
        Public Shared Sub OnApplicationLocked()
            RaiseEvent ApplicationLocked()
        End Sub

        Public Shared Event ApplicationUnlocked()
        Public Shared Sub OnApplicationUnlocked()
            RaiseEvent ApplicationUnlocked()
        End Sub

        ''' <summary>
        ''' The lock status pair follows the same pattern as the lock and unlock pair above, with a
        ''' separate subscriber list for each event.
        ''' </summary>
        Public Shared Event LockStatusEnabled()
        Public Shared Sub OnLockStatusEnabled()
            RaiseEvent LockStatusEnabled() 'raise the event
        End Sub

        Public Shared Event LockStatusDisabled()
        Public Shared Sub OnLockStatusDisabled()
            RaiseEvent LockStatusDisabled() 'raise the event
        End Sub

    End Class

End Namespace
