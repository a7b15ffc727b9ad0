Imports System.Timers

Namespace AutoComplete
''' <summary>
''' Shows the working dialog 750 ms after StartTimer unless StopTimer comes first. All state is
''' Shared, so only one indicator exists at a time.
''' </summary>
Public Class AutoCompleteWorkingIndicator

    'Locks this object to the current thread until the lock is eventually released.
    Private Shared ReadOnly SyncRoot As New Object

    Private Shared frmAutoCompleteWorking As frmAutoCompleteWorking

    Private Shared Timer As System.Timers.Timer
    Private Shared CloseRequested As Boolean

    ''' <summary>
    ''' Starts the timer.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub StartTimer()
        If Timer Is Nothing Then
            ' CloseRequested is reset only when a new timer is created. Calling StartTimer while a
            ' timer exists does nothing.
            CloseRequested = False ' Set the close request flag to false
            'Vista and W2008 introduced auto-complete delay settings / registry keys. When auto-complete is started too early it seems to be ignored.  
            'After some testing, starting it after 200ms seems to be a great value - ideally it's called after auto-complete is executed.
            'However, there's no need to get in the way before then so we use a delay longer than the recommended Vista delay. 
            'On XP its timeout was set to 500ms so using 750ms caters for both.
            Timer = New System.Timers.Timer()
            With Timer
                .AutoReset = False 'Make it one time only - won't rerun automatically
                .Interval = 750 'Catered Auto-Complete delay timeout
                ' Elapsed runs on a thread-pool thread, so the dialog is created and shown there,
                ' not on the UI thread.
                AddHandler .Elapsed, AddressOf TimerElapsed
                .Start()
            End With
        End If 'Timer Is Nothing
    End Sub

    ''' <summary>
    ''' Stops the timer.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub StopTimer()

        'Obtain a lock - calls to other methods in this class (namely TimerElapsed) are blocked until the lock is released.
        'While a lock is placed and another thread accesses it then that thread will wait until that lock is released.  
        'When released the first thread will be allowed to re-obtain the lock and do what it needs to do.
        'The lock comes in to play when the timer elapses at the time when the close request is being made...a race condition where sometimes it's
        'stuck in an infinite loop as neither thread releases the lock.  Even when the request goes through, the timer elapse event is executed again!
        'The lock prevents this race condition from happening.
        SyncLock (SyncRoot)

            ' If StopTimer wins before the form exists, no close is requested. Timer becomes
            ' Nothing instead, so TimerElapsed skips ShowDialog.
            If CloseRequested = False AndAlso frmAutoCompleteWorking IsNot Nothing Then
                frmAutoCompleteWorking.RequestClose()
                CloseRequested = True
            End If

            If Timer IsNot Nothing Then
                Timer.Dispose()
                ' Setting Timer to Nothing lets a later StartTimer start a new cycle.
                Timer = Nothing
            End If
        End SyncLock 'syncroot
    End Sub

    ''' <summary>
    ''' Executes when the designated time has passed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Shared Sub TimerElapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Try
            'Attempt to lock
            SyncLock (SyncRoot)
                ' Creating the form under the lock means StopTimer sees either no form or a fully
                ' constructed one. A timer that StopTimer has already stopped creates no form, as
                ' nothing would close it and the Finally below waits for the lock StopTimer holds.
                If Timer Is Nothing Then Return
                frmAutoCompleteWorking = New frmAutoCompleteWorking()
            End SyncLock ' syncroot

            'An attempt to stop the timer can still come through....the time was latching sometimes (stuck in an infinite loop) - a race condition between stop and start.
            'A lock was added in stopTimer to prevent it.  This required move to showdialog from show.  Previously this sub ended with no problems
            'probably because it returned and started checking events.  It must call an internal loop (not card to card switching) that locked
            'instead of returning.  This is why the lock is here and why showdialog is used over show.
            If Timer IsNot Nothing Then
                ' ShowDialog blocks this thread-pool thread until the form closes.
                frmAutoCompleteWorking.ShowDialog()
            End If

        Finally
            SyncLock (SyncRoot)
                If frmAutoCompleteWorking IsNot Nothing Then
                    frmAutoCompleteWorking.Dispose()
                    ' Setting the form to Nothing makes a later StopTimer skip RequestClose instead of
                    ' calling it on a disposed form.
                    frmAutoCompleteWorking = Nothing
                End If
            End SyncLock ' syncroot
        End Try
    End Sub

End Class
End Namespace
