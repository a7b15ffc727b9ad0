Imports Zalnezo.Search
Imports System.Resources

''' <summary>
''' Search dialog. Handlers are attached to the provider in the constructor and detached on close.
''' The form closes with OK only when a search finishes with no error and no cancellation.
''' </summary>
Public Class frmFind
#Region "Constructor"
    Public Sub New(ByVal searchProvider As SearchProvider, Optional ByVal query As String = "")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Sanity.
        If searchProvider Is Nothing Then
            ' The check comes before any handler is attached, so a rejected provider leaves
            ' nothing subscribed.
            Throw New ArgumentNullException("searchProvider")
        End If

        ' Save a reference to our search provider.
        m_SearchProvider = searchProvider

        ' Setup our UI.
        With Me
            .Font = UI.Fonts.WindowFont
            lblSearchHeader.Font = UI.Fonts.MakeBold(.Font)
            .txtQuery.Text = query
            .txtQuery.SelectAll()

            ' Setup the Record Type combo.
            With .comRecordType
                .Items.Add(New RecordType(RecordType.RecordTypes.All))
                .Items.Add(New RecordType(RecordType.RecordTypes.PasswordOnly))
                .Items.Add(New RecordType(RecordType.RecordTypes.IdentityOnly))

                .SelectedIndex = 0
            End With

            ' Setup Date Type combo.
            With .comDateType
                .Items.Add(New DateType(DateType.DateTypes.Modified))
                .Items.Add(New DateType(DateType.DateTypes.Created))

                .SelectedIndex = 0
            End With

            ' Setup Date Comparison combo.
            With .comDateComparison
                .Items.Add(New DateComparison(DateComparison.DateComparisons.Any))
                .Items.Add(New DateComparison(DateComparison.DateComparisons.Equals))
                .Items.Add(New DateComparison(DateComparison.DateComparisons.LessThan))
                .Items.Add(New DateComparison(DateComparison.DateComparisons.GreaterThan))

                ' Index 0 is Any, which keeps dateReference disabled through the
                ' SelectedValueChanged handler. PerformSearch casts all three combos'
                ' SelectedItem, so each must keep a selection.
                .SelectedIndex = 0
            End With

            ' Default to today's date.
            .dateReference.Value = Date.Now
        End With

        ' Add event handlers.
        AddHandler m_SearchProvider.SearchProgressChanged, AddressOf SearchProgressChanged
        ' Paired with the RemoveHandler calls in FormClosed. Both must name the same methods, or
        ' the provider keeps calling into a closed form.
        AddHandler m_SearchProvider.SearchCompleted, AddressOf SearchCompleted
    End Sub
#End Region

#Region "Properties"
    ' This property will hold our search state.
    Private m_Mode As Modes = Modes.Normal

    ' Our search provider reference.
    Private m_SearchProvider As SearchProvider
#End Region

#Region "UI Flow Code"
    ' Once we close, remove our handler.
    Private Sub frmFind_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Remove our event handlers.
        RemoveHandler m_SearchProvider.SearchProgressChanged, AddressOf SearchProgressChanged
        RemoveHandler m_SearchProvider.SearchCompleted, AddressOf SearchCompleted

        ' Cancel any ongoing searches to free up the search provider.
        m_SearchProvider.SearchAsyncCancel()
    End Sub
#End Region

#Region "UI Control Code"
    Private Sub comDateComparison_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comDateComparison.SelectedValueChanged
        ' A cleared selection is Nothing, and TypeOf fails on Nothing, so the picker is left
        ' unchanged.
        If TypeOf DirectCast(sender, ComboBox).SelectedItem Is DateComparison Then
            If DirectCast(DirectCast(sender, ComboBox).SelectedItem, DateComparison).Type = DateComparison.DateComparisons.Any Then
                dateReference.Enabled = False
            Else
                dateReference.Enabled = True
            End If
        End If
    End Sub

    Private Enum Modes
        Normal = 0
        Searching
    End Enum

    ''' <summary>
    ''' btnCancel is never disabled, so a running search can still be cancelled. Closing the form
    ''' calls SearchAsyncCancel.
    ''' </summary>
    Private Property Mode() As Modes
        Get
            Return m_Mode
        End Get
        Set(ByVal value As Modes)
            m_Mode = value

            Select Case value
                Case Modes.Normal
                    ' Enable controls.
                    Me.lblRecordType.Enabled = True
                    Me.comRecordType.Enabled = True

                    Me.lblQuery.Enabled = True
                    Me.txtQuery.Enabled = True

                    Me.grpFields.Enabled = True
                    Me.grpDate.Enabled = True

                    Me.grpAdvanced.Enabled = True

                    Me.btnFind.Enabled = True

                    ' Hide search UI.
                    Me.lblSearchHeader.Hide()
                    Me.progressSearch.Hide()
                    Me.lblSearchSuppText.Hide()
                Case Modes.Searching
                    ' Disable controls.
                    Me.lblRecordType.Enabled = False
                    Me.comRecordType.Enabled = False

                    Me.lblQuery.Enabled = False
                    Me.txtQuery.Enabled = False

                    Me.grpFields.Enabled = False
                    Me.grpDate.Enabled = False

                    Me.grpAdvanced.Enabled = False

                    Me.btnFind.Enabled = False

                    ' Show search UI.
                    Me.lblSearchHeader.Show()
                    Me.progressSearch.Show()
                    ' Resetting here stops a repeated search from showing the previous run's final
                    ' value.
                    Me.progressSearch.Value = 0 ' Reset progress bar.
                    Me.lblSearchSuppText.Show()
            End Select
        End Set
    End Property
#End Region

#Region "Search Code"
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        PerformSearch()
    End Sub

    Private Sub PerformSearch()
        SyncLock Users.CurrentUser
            ' Only an all-fields search needs the user's keys. If the key check fails, we leave
            ' before Mode changes, so the dialog stays usable.
            If rbAllFields.Checked Then
                ' We need a key.
                If Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) = False Then
                    Exit Sub
                End If
            End If

            Try
                ' Mode is set before SearchAsync so that a failure to start is undone by the
                ' Catch.
                Mode = Modes.Searching

                ' Start the search.
                m_SearchProvider.SearchAsync(txtQuery.Text, DirectCast(comRecordType.SelectedItem, RecordType), IIf(rbAllFields.Checked, True, False), DirectCast(comDateType.SelectedItem, DateType), DirectCast(comDateComparison.SelectedItem, DateComparison), dateReference.Value, chkMatchCase.Checked, chkMatchWord.Checked)
            Catch ex As Exception
                ' There was an error.
                Dim resources As New ResourceManager("Zalnezo.frmFind.Strings", GetType(frmFind).Assembly)
                ' The message text is put in with Replace on "{0}", not String.Format.
                MsgBox(resources.GetString("SearchGeneralErrorMessage").Replace("{0}", ex.Message), MsgBoxStyle.Critical, Application.ProductName)

                Mode = Modes.Normal

                ' Abort the search.
                Exit Sub
            End Try
        End SyncLock
    End Sub
#End Region

#Region "Search Change Events"
    ''' <summary>
    ''' Progress is a fraction from 0 to 1, and values outside it are clamped. With Minimum 0 and
    ''' Maximum 100, 0.37 maps to 37.
    ''' </summary>
    Private Sub SearchProgressChanged(ByVal progress As Double)
        ' Are we running on a different thread?
        If Me.InvokeRequired Then
            ' We are, and we should thunk this call to the UI thread to avoid deadlocks.
            Dim [call] As New SearchProgressChangedCallback(AddressOf SearchProgressChanged)
            ' Invoke is synchronous, so the calling thread waits until the UI thread has updated
            ' the bar.
            Me.Invoke([call], New Object() {progress})
        Else
            ' We are on the UI thread, and we can continue.

            If progress < 0 Then
                ' Be bounded.
                progressSearch.Value = progressSearch.Minimum
            ElseIf progress > 1 Then
                ' Be bounded.
                progressSearch.Value = progressSearch.Maximum
            Else
                ' Map our progress range into the UI.
                progressSearch.Value = CInt((progress * (progressSearch.Maximum - progressSearch.Minimum)) + progressSearch.Minimum)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Must keep the same signature as SearchProgressChanged for Invoke to accept it.
    ''' </summary>
    Private Delegate Sub SearchProgressChangedCallback(ByVal progress As Double)

    Private Sub SearchCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Are we running on a different thread?
        If Me.InvokeRequired Then
            ' We are, and we should thunk this call to the UI thread to avoid deadlocks.
            Dim [call] As New SearchCompletedCallback(AddressOf SearchCompleted)
            Me.Invoke([call], New Object() {sender, e})
        Else
            ' We are on the UI thread, and we can continue.

            ' Did we get any errors?
            If e.Error IsNot Nothing Then
                ' Display the error.
                Dim resources As New ResourceManager("Zalnezo.frmFind.Strings", GetType(frmFind).Assembly)
                MsgBox(resources.GetString("SearchGeneralErrorMessage").Replace("{0}", e.Error.Message), MsgBoxStyle.Critical, Application.ProductName)

                Me.Mode = Modes.Normal

                ' Return.
                Exit Sub
            End If

            ' The error is checked first, so a result that has an error is never treated as
            ' success or cancellation.
            If e.Cancelled Then
                ' Move back to normal mode.
                Me.Mode = Modes.Normal
            Else
                ' Set the dialog result.
                Me.DialogResult = Windows.Forms.DialogResult.OK

                ' Close this window.
                Me.Close()
            End If
        End If
    End Sub
    Private Delegate Sub SearchCompletedCallback(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
#End Region
End Class
