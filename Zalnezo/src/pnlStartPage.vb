' Shows the start page's file buttons and passes the user's choices to the host through events
' instead of acting on them. The constructor fills the button panel once, choosing between MFU
' file buttons, a default-file button or new and open buttons. Each button's Tag carries what its
' click handler needs. ScaleControl keeps a running scale so that buttons made by
' CreateStandardFileButton match the page. The context menu toggles pinning on the tagged file or
' removes it.
Imports System.ComponentModel
Public Class pnlStartPage
	Private CurrentScaleFactor As SizeF = New SizeF(1, 1)

	Public Event NewVaultFileSelected()
	Public Event OpenVaultFileSelected()
	Public Event OpenMfuFileSelected(ByVal filePath As String)
	Public Event MfuFileRemoved()

	''' <summary>
	''' The file buttons are built once here; the host shows a new page when the list changes.
	''' </summary>
	Public Sub New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' No scaling has been applied to this page yet.
		CurrentScaleFactor = New SizeF(1, 1)

		' Initialize development-time colors
		pnlSpacer.BackColor = UI.Theming.Colors.PaneSeparator

		PopulateFileButtons()
	End Sub

	Protected Sub OnNewVaultFileSelected()
		RaiseEvent NewVaultFileSelected()
	End Sub

	Protected Sub OnOpenVaultFileSelected()
		RaiseEvent OpenVaultFileSelected()
	End Sub

	Protected Sub OnOpenMfuFileSelected(ByVal filePath As String)
		RaiseEvent OpenMfuFileSelected(filePath)
	End Sub

	Protected Sub OnMfuFileRemoved()
		RaiseEvent MfuFileRemoved()
	End Sub

	Private Sub pnlBase_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles pnlBase.Layout
		' Stretches the spacer across the flow panel as a full-width separator: a 400-pixel client
		' width with 3-pixel side margins gives 394.
		pnlSpacer.Width = DirectCast(sender, FlowLayoutPanel).ClientSize.Width - pnlSpacer.Margin.Horizontal
	End Sub

	Private Sub PopulateFileButtons()
		Dim mfuFiles() = File.MfuFiles.GetMfuFiles()

		If mfuFiles.Count > 1 Then
			' Create each MFU file button
			For Each mfuFile In mfuFiles
				Dim btn = CreateStandardFileButton(mfuFile)
				' The menu is attached only in this branch, so a lone MFU file cannot be pinned or
				' removed from this page.
				btn.ContextMenuStrip = MfuFileContextMenu
			Next
		ElseIf mfuFiles.Count = 1 Then
			' Create a button for the only MFU file
			Dim btn = CreateStandardFileButton(mfuFiles(0))
			' The file name is replaced by a generic label, but the Tag and path tooltip set by
			' CreateStandardFileButton remain.
			btn.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "StartPageOpenMyVaultFileButtonText")
		ElseIf mfuFiles.Count = 0 Then
			' Figure out if there's a default file
			Dim defaultFilePath = File.DefaultFilePath
			If IO.File.Exists(defaultFilePath) Then
				' Default file exists: create one button that opens it normally
				Dim btn = CreateStandardFileButton()
				With btn
					.Image = My.Resources.open_32_32_16M
					.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "StartPageOpenMyVaultFileButtonText")
					' A plain path string as Tag is the second form that MfuFileClickedHandler
					' accepts besides an MfuFile.
					.Tag = defaultFilePath
				End With

				ToolTip.SetToolTip(btn, defaultFilePath)

				' Set the click handler manually, since there was no MFU file to assign it earlier
				AddHandler btn.Click, AddressOf MfuFileClickedHandler
			Else
				' No default file exists: Create two buttons: 1) new vault file, 2) open vault file
				Dim newFileBtn = CreateStandardFileButton()
				' These two buttons carry no Tag; their handlers raise events without arguments,
				' leaving the host to create or pick the file.
				Dim openFileBtn = CreateStandardFileButton()
				With newFileBtn
					.Image = My.Resources.new_32_32_16M
					.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "StartPageNewVaultFileButtonText")
				End With

				With openFileBtn
					.Image = My.Resources.open_32_32_16M
					.Text = Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "StartPageOpenVaultFileButtonText")
				End With

				ToolTip.SetToolTip(newFileBtn, Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "StartPageNewVaultFileButtonToolTipText"))
				ToolTip.SetToolTip(openFileBtn, Strings.GetString("Zalnezo.frmMain.Strings", GetType(frmMain).Assembly, "StartPageOpenVaultFileButtonToolTipText"))

				AddHandler newFileBtn.Click, AddressOf NewVaultFileClickedHandler
				AddHandler openFileBtn.Click, AddressOf OpenVaultFileClickedHandler
			End If
		End If
	End Sub

	''' <summary>
	''' Keeps the total scale applied so far, so buttons made later are scaled to match.
	''' </summary>
	Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
		MyBase.ScaleControl(factor, specified)
		' Factors multiply, so scaling by 1.25 and then by 1.2 leaves 1.5.
		CurrentScaleFactor = New SizeF(CurrentScaleFactor.Width * factor.Width, CurrentScaleFactor.Height * factor.Height)
	End Sub

	''' <summary>
	''' Creates a button, sizes it and adds it to pnlFileButtons. When an MFU file is given it also
	''' sets the image, the file-name text, the path tooltip, the Tag and the click handler;
	''' otherwise the caller fills these in.
	''' </summary>
	Private Function CreateStandardFileButton(Optional ByVal mfuFile As File.MfuFiles.MfuFile = Nothing) As ThemedButtonLightweight
		Dim btn As New ThemedButtonLightweight
		With btn
			.Font = UI.Fonts.HeaderFont
			.ImageAlign = ContentAlignment.MiddleLeft
			.Size = New Size(300, 38)
			.Padding = New Padding(5, 0, 5, 0)
		End With

		' The 300x38 size is in unscaled units, so the accumulated factor keeps it in step with
		' controls already scaled; at 1.5 it becomes 450x57.
		btn.Scale(CurrentScaleFactor)

		Win32.SetGoodHandCursor(btn)

		If Not mfuFile Is Nothing Then
			With btn
				.Image = My.Resources.open_32_32_16M
				.Text = IO.Path.GetFileName(mfuFile.Path)
				.Tag = mfuFile
			End With

			ToolTip.SetToolTip(btn, mfuFile.Path)

			AddHandler btn.Click, AddressOf MfuFileClickedHandler
		End If

		pnlFileButtons.Controls.Add(btn)

		Return btn
	End Function

#Region "Event handlers for the file buttons"
	Private Sub MfuFileClickedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
		' Acts only when the sender is a Button whose Tag is an MfuFile or a path string; anything
		' else is ignored.
		If TypeOf sender Is Button Then
			With DirectCast(sender, Button)
				If Not .Tag Is Nothing Then
					If TypeOf .Tag Is File.MfuFiles.MfuFile Then
						OnOpenMfuFileSelected(DirectCast(.Tag, File.MfuFiles.MfuFile).Path)
					ElseIf TypeOf .Tag Is String Then
						OnOpenMfuFileSelected(DirectCast(.Tag, String))
					End If
				End If
			End With
		End If
	End Sub

	Private Sub NewVaultFileClickedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
		OnNewVaultFileSelected()
	End Sub

	Private Sub OpenVaultFileClickedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
		OnOpenVaultFileSelected()
	End Sub
#End Region

#Region "Context menu for MFU files"
	Private Sub MfuFileContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MfuFileContextMenu.Opening
		With DirectCast(sender, ContextMenuStrip)
			' SourceControl is the right-clicked button; the check mark is synced to its file's
			' pinned state each time the menu opens.
			Dim srcControl = .SourceControl
			If Not srcControl Is Nothing Then
				If Not srcControl.Tag Is Nothing Then
					If TypeOf srcControl.Tag Is File.MfuFiles.MfuFile Then
						itmPinMfuFile.Checked = DirectCast(srcControl.Tag, File.MfuFiles.MfuFile).Pinned
					End If
				End If
			End If
		End With
	End Sub

	Private Sub itmPinMfuFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmPinMfuFile.Click
		' The item's owner is the context menu, whose SourceControl tells which file button was
		' right-clicked.
		Dim srcControl = DirectCast(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Owner, System.Windows.Forms.ContextMenuStrip).SourceControl

		If Not srcControl Is Nothing Then
			If Not srcControl.Tag Is Nothing Then
				If TypeOf srcControl.Tag Is File.MfuFiles.MfuFile Then
					With DirectCast(srcControl.Tag, File.MfuFiles.MfuFile)
						' Only the MfuFile object changes here; no event is raised and the buttons
						' stay as they are.
						.Pinned = Not .Pinned
					End With
				End If
			End If
		End If
	End Sub

	Private Sub itmRemoveMfuFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itmRemoveMfuFile.Click
		Dim srcControl = DirectCast(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Owner, System.Windows.Forms.ContextMenuStrip).SourceControl

		If Not srcControl Is Nothing Then
			If Not srcControl.Tag Is Nothing Then
				If TypeOf srcControl.Tag Is File.MfuFiles.MfuFile Then
					File.MfuFiles.RemoveMfuFile(DirectCast(srcControl.Tag, File.MfuFiles.MfuFile))
					' Raised only after RemoveMfuFile returns, so the host acts on the list
					' without the file.
					OnMfuFileRemoved()
				End If
			End If
		End If
	End Sub
#End Region
End Class
