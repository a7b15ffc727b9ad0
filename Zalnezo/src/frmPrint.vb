Imports System.Drawing.Printing
Imports System.Resources

''' <summary>
''' Dialog that edits the PrintDocument given to the constructor in place. Most settings are written
''' back only when Print succeeds. The printer name is written as soon as a printer is picked, so
''' that change stays even if the dialog is cancelled.
''' </summary>
Public Class frmPrint

    'declarations
    Private currentDocument As PrintDocument

    ''' <summary>
    ''' The document must not be Nothing. Any failure while filling the controls is rethrown as a
    ''' plain Exception with the same message and the original as inner exception.
    ''' </summary>
    Public Sub New(ByVal document As PrintDocument)
        MyBase.New()

        'main component initialization
        InitializeComponent()

        'null check
        If document Is Nothing Then Throw New ArgumentNullException("document")

        'set window font
        Font = UI.Fonts.WindowFont

        'create resource manager
        Dim rm As New ResourceManager("Zalnezo.frmPrint.Strings", GetType(frmPrint).Assembly)

        Try

            'set values
            Me.currentDocument = document

            'get and add printers
            Dim pd As String
            For Each pd In PrinterSettings.InstalledPrinters
                comPrinter.Items.Add(pd)
            Next pd

            'set default printer
            If comPrinter.Items.Contains(document.PrinterSettings.PrinterName) Then
                comPrinter.Text = document.PrinterSettings.PrinterName
            End If
            'do we populate the paper sizes/sources?
            If comPrinter.SelectedIndex > -1 AndAlso currentDocument.PrinterSettings.IsValid Then
                ' Without a selected and valid printer the paper lists stay empty, and Print stops
                ' at the paper checks.
                PopulatePaperSizesAndSources()
            End If

            'maximum copies
            numCopies.Maximum = MaximumCopies()

            'set orientation
            If currentDocument.DefaultPageSettings.Landscape = True Then
                rbOrientationLandscape.Checked = True
            Else
                rbOrientationPortrait.Checked = True
            End If

            'scale margins
            Dim pdMargins As Margins = currentDocument.DefaultPageSettings.Margins
            ' Margins are in hundredths of an inch, and one centimetre is 39.37 of them. For
            ' example, 100 becomes 2.54 cm, shown as 2.5 with one decimal place.
            If Printing.IsMetric() Then
                'metric needs to be converted to centimetres
                grpMargins.Text = rm.GetString("MarginsCentimetersHeaderText")
                ' Each value must lie within the control range of 0.1 to 999.9, or the assignment
                ' throws. A zero margin on the document therefore makes the constructor fail.
                numMarginLeft.Value = pdMargins.Left / Printing.HundredthsPerCentimeter
                numMarginRight.Value = pdMargins.Right / Printing.HundredthsPerCentimeter
                numMarginTop.Value = pdMargins.Top / Printing.HundredthsPerCentimeter
                numMarginBottom.Value = pdMargins.Bottom / Printing.HundredthsPerCentimeter
            Else
                'otherwise set it in inches
                grpMargins.Text = rm.GetString("MarginsInchesHeaderText")
                numMarginLeft.Value = pdMargins.Left / Printing.HundredthsPerInch
                numMarginRight.Value = pdMargins.Right / Printing.HundredthsPerInch
                numMarginTop.Value = pdMargins.Top / Printing.HundredthsPerInch
                numMarginBottom.Value = pdMargins.Bottom / Printing.HundredthsPerInch
            End If
            pdMargins = Nothing 'clear

            'set copies
            numCopies.Value = CInt(currentDocument.PrinterSettings.Copies)

            'set collate
            chkCollate.Checked = currentDocument.PrinterSettings.Collate

            'set print property
            If Printing.PrintAll = True Then
                rbPrintAll.Checked = True
            Else
                rbPrintSelection.Checked = True
            End If

        Catch ex As Exception
            'there was a problem printing
            Throw New Exception(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refills both paper lists from the current printer. Both lists are sorted and display
    ''' PaperName and SourceName, so setting Text picks the entry with that name. If no name
    ''' matches, SelectedIndex stays -1 and Print refuses. It is only called for a valid printer.
    ''' </summary>
    Private Sub PopulatePaperSizesAndSources()

        'set cursor
        Cursor = Cursors.WaitCursor

        'clear all paper sizes and sources
        comPaperSize.Items.Clear()
        comPaperSource.Items.Clear()

        Dim ps As PaperSize
        For Each ps In currentDocument.PrinterSettings.PaperSizes
            comPaperSize.Items.Add(ps)
        Next ps

        Dim psrc As PaperSource
        For Each psrc In currentDocument.PrinterSettings.PaperSources
            comPaperSource.Items.Add(psrc)
        Next psrc

        'set default paper size/source selection
        comPaperSize.Text = currentDocument.DefaultPageSettings.PaperSize.PaperName
        comPaperSource.Text = currentDocument.DefaultPageSettings.PaperSource.SourceName

        'set cursor
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The checks run in this order: printer, validity, paper size, paper source, margins, then
    ''' access. The document is only changed after all of them pass, so an early exit leaves it as
    ''' it was.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        'check to ensure a printer is selected
        If comPrinter.SelectedIndex = -1 Then
            'no printer choice made
            Dim rm As New ResourceManager("Zalnezo.frmPrint.Strings", GetType(frmPrint).Assembly)
            MsgBox(rm.GetString("PrinterNullMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
            comPrinter.Focus()

            Exit Sub
        End If

        'check to ensure printer is valid
        If Not currentDocument.PrinterSettings.IsValid Then
            'printer not valid
            Dim rm As New ResourceManager("Zalnezo.frmPrint.Strings", GetType(frmPrint).Assembly)
            MsgBox(rm.GetString("PrinterInvalidMessage").Replace("{0}", currentDocument.PrinterSettings.PrinterName), MsgBoxStyle.Critical, Application.ProductName)
            comPrinter.Focus()

            Exit Sub
        End If

        'check to ensure paper size is selected
        If comPaperSize.SelectedIndex = -1 Then
            'no paper size selection made
            Dim rm As New ResourceManager("Zalnezo.frmPrint.Strings", GetType(frmPrint).Assembly)
            MsgBox(rm.GetString("PaperSizeNullMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
            comPaperSize.Focus()

            Exit Sub
        End If

        'check to ensure paper source is selected
        If comPaperSource.SelectedIndex = -1 Then
            'no paper source selection made
            Dim rm As New ResourceManager("Zalnezo.frmPrint.Strings", GetType(frmPrint).Assembly)
            MsgBox(rm.GetString("PaperSourceNullMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
            comPaperSource.Focus()

            Exit Sub
        End If

        'get printable area dimensions
        Dim printableHeight As Integer, printableWidth As Integer
        If rbOrientationLandscape.Checked = True Then
            'landscape
            printableHeight = CType(comPaperSize.SelectedItem, PaperSize).Height
            printableWidth = CType(comPaperSize.SelectedItem, PaperSize).Width
        Else
            'portrait
            printableHeight = CType(comPaperSize.SelectedItem, PaperSize).Width
            printableWidth = CType(comPaperSize.SelectedItem, PaperSize).Height
        End If
        ' Margins are turned into hundredths of an inch, the unit of PaperSize, and each pair is
        ' taken from a paper dimension. For example, 850 - (100 + 100) leaves 650. Any result of
        ' zero or less is refused below.
        If Printing.IsMetric() Then
            'metric needs to be converted to inches
            printableHeight -= CInt(CSng(CSng(numMarginLeft.Value) * Printing.HundredthsPerCentimeter)) + CInt(CSng(CSng(numMarginRight.Value) * Printing.HundredthsPerCentimeter))
            printableWidth -= CInt(CSng(CSng(numMarginTop.Value) * Printing.HundredthsPerCentimeter)) + CInt(CSng(CSng(numMarginBottom.Value) * Printing.HundredthsPerCentimeter))
        Else
            printableHeight -= CInt(CSng(CSng(numMarginLeft.Value) * Printing.HundredthsPerInch)) + CInt(CSng(CSng(numMarginRight.Value) * Printing.HundredthsPerInch))
            printableWidth -= CInt(CSng(CSng(numMarginTop.Value) * Printing.HundredthsPerInch)) + CInt(CSng(CSng(numMarginBottom.Value) * Printing.HundredthsPerInch))
        End If

        'check to make sure the top/left/bottom/right margins don't overlap
        If printableHeight <= 0 OrElse printableWidth <= 0 Then
            'margins overlap
            Dim rm As New ResourceManager("Zalnezo.frmPrint.Strings", GetType(frmPrint).Assembly)
            MsgBox(rm.GetString("MarginsOverlapMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
            numMarginLeft.Focus()

            Exit Sub
        End If

        'Authentication
        If Not Zalnezo.Marshal.Security.CheckKeys(Users.CurrentUser, Nothing, False) Then
            'didn't manage to verify, so exit
            Exit Sub
        End If

        'now set document settings from results
        With currentDocument

            'get names of files to be printed based on user's choice
            Dim docFiles As New List(Of String)
            Dim fileItem As File.VaultFile
            ' With All chosen every file is named. With Selection chosen only files whose
            ' Items.Print is set are named.
            For Each fileItem In File.Files
                If rbPrintAll.Checked = True Then
                    'print all items, so add all
                    docFiles.Add(IO.Path.GetFileName(fileItem.Path))
                Else
                    'add items if user has chosen to print
                    If fileItem.Items.Print Then
                        docFiles.Add(IO.Path.GetFileName(fileItem.Path))
                    End If
                End If
            Next fileItem

            'set document name from files in task manager
            .DocumentName = Application.ProductName
            ' With no files the name is just the product name. Otherwise the file names follow,
            ' separated by ", ", as in "Product - one, two".
            If docFiles.Count > 0 Then .DocumentName &= " - " & Join(docFiles.ToArray, ", ")

            'document print settings
            .DefaultPageSettings.PaperSize = CType(comPaperSize.SelectedItem, PaperSize)
            .DefaultPageSettings.PaperSource = CType(comPaperSource.SelectedItem, PaperSource)
            .DefaultPageSettings.Landscape = rbOrientationLandscape.Checked
            ' CInt rounds to the nearest hundredth. For example, 2.5 cm * 39.37 = 98.425, which
            ' gives 98.
            If Printing.IsMetric() Then
                'metric needs to be converted to inches
                '  ...and because hundredths are used, a call to CInt is made in order to round to the nearest 1/100
                .DefaultPageSettings.Margins = New Margins(CInt(CSng(CSng(numMarginLeft.Value) * Printing.HundredthsPerCentimeter)), _
                                                           CInt(CSng(CSng(numMarginRight.Value) * Printing.HundredthsPerCentimeter)), _
                                                           CInt(CSng(CSng(numMarginTop.Value) * Printing.HundredthsPerCentimeter)), _
                                                           CInt(CSng(CSng(numMarginBottom.Value) * Printing.HundredthsPerCentimeter)))
            Else
                .DefaultPageSettings.Margins = New Margins(CInt(CSng(CSng(numMarginLeft.Value) * Printing.HundredthsPerInch)), _
                                                           CInt(CSng(CSng(numMarginRight.Value) * Printing.HundredthsPerInch)), _
                                                           CInt(CSng(CSng(numMarginTop.Value) * Printing.HundredthsPerInch)), _
                                                           CInt(CSng(CSng(numMarginBottom.Value) * Printing.HundredthsPerInch)))
            End If
            ' CShort cannot overflow here because numCopies is capped at the printer's
            ' MaximumCopies.
            .DefaultPageSettings.PrinterSettings.Copies = CShort(numCopies.Value)
            .DefaultPageSettings.PrinterSettings.Collate = chkCollate.Checked
        End With

        'program print settings
        Printing.PrintAll = rbPrintAll.Checked

        'set as okay
        DialogResult = DialogResult.OK
        ' DialogResult is set before closing so ShowDialog returns OK. Cancel comes from
        ' btnCancel's own DialogResult.
        Close()
    End Sub

    ''' <summary>
    ''' Enables or disables every option by the printer's validity. Even when valid,
    ''' btnPrintSelection stays tied to the Selection choice and collate to more than one copy, the
    ''' same rules as the handlers below.
    ''' </summary>
    Private Sub CheckPrinterIsValid()

        'check to ensure printer is valid
        If currentDocument.PrinterSettings.IsValid Then
            'printer is valid, so enable all options
            lblPaperSize.Enabled = True
            comPaperSize.Enabled = True
            lblPaperSource.Enabled = True
            comPaperSource.Enabled = True
            rbOrientationPortrait.Enabled = True
            rbOrientationLandscape.Enabled = True
            lblMarginLeft.Enabled = True
            numMarginLeft.Enabled = True
            lblMarginRight.Enabled = True
            numMarginRight.Enabled = True
            lblMarginTop.Enabled = True
            numMarginTop.Enabled = True
            lblMarginBottom.Enabled = True
            numMarginBottom.Enabled = True
            rbPrintAll.Enabled = True
            rbPrintSelection.Enabled = True
            btnPrintSelection.Enabled = rbPrintSelection.Checked
            lblCopies.Enabled = True
            numCopies.Enabled = True
            chkCollate.Enabled = CInt(numCopies.Value) > 1
            btnPrint.Enabled = True
        Else
            'printer not valid
            Dim rm As New ResourceManager("Zalnezo.frmPrint.Strings", GetType(frmPrint).Assembly)
            MsgBox(rm.GetString("PrinterInvalidMessage").Replace("{0}", currentDocument.PrinterSettings.PrinterName), MsgBoxStyle.Critical, Application.ProductName)

            'disable all options
            lblPaperSize.Enabled = False
            comPaperSize.Enabled = False
            lblPaperSource.Enabled = False
            comPaperSource.Enabled = False
            rbOrientationPortrait.Enabled = False
            rbOrientationLandscape.Enabled = False
            lblMarginLeft.Enabled = False
            numMarginLeft.Enabled = False
            lblMarginRight.Enabled = False
            numMarginRight.Enabled = False
            lblMarginTop.Enabled = False
            numMarginTop.Enabled = False
            lblMarginBottom.Enabled = False
            numMarginBottom.Enabled = False
            rbPrintAll.Enabled = False
            rbPrintSelection.Enabled = False
            btnPrintSelection.Enabled = False
            lblCopies.Enabled = False
            numCopies.Enabled = False
            chkCollate.Enabled = False
            btnPrint.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The name is stored on the document at once, and the controls and lists are then refreshed
    ''' for it. Lowering Maximum below the current copies clamps the value to the new maximum.
    ''' </summary>
    Private Sub comPrinter_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles comPrinter.SelectionChangeCommitted

        'set the printer name for document
        currentDocument.PrinterSettings.PrinterName = CType(sender, ComboBox).SelectedItem.ToString()

        'check that printer is valid
        CheckPrinterIsValid()

        'populate sizes and sources
        If currentDocument.PrinterSettings.IsValid Then PopulatePaperSizesAndSources()

        'maximum copies
        numCopies.Maximum = MaximumCopies()
    End Sub

    ''' <summary>
    ''' The printer's maximum number of copies. Mono fills MaximumCopies on Windows only and leaves it
    ''' 0 elsewhere; the copies box then takes up to Short.MaxValue, which Copies can hold.
    ''' </summary>
    Private Function MaximumCopies() As Integer
        If currentDocument.PrinterSettings.MaximumCopies > 0 Then Return currentDocument.PrinterSettings.MaximumCopies
        Return Short.MaxValue
    End Function

    Private Sub rbPrintSelection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPrintSelection.CheckedChanged
        If CType(sender, RadioButton).Checked Then btnPrintSelection.Enabled = True Else btnPrintSelection.Enabled = False
    End Sub

    Private Sub btnPrintSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintSelection.Click

        'set cursor
        Cursor = Cursors.AppStarting

        'create instance
        Dim frmPS As New frmPrintSelection
        frmPS.ShowDialog()
        ' A form shown with ShowDialog is not disposed when closed, so it is disposed here.
        frmPS.Dispose() 'clear

        'set cursor
        Cursor = Cursors.Default
    End Sub

    Private Sub numCopies_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCopies.ValueChanged
        ' Collation only matters for more than one copy.
        If CInt(CType(sender, NumericUpDown).Value) > 1 Then chkCollate.Enabled = True Else chkCollate.Enabled = False
    End Sub

    Private Sub chkCollate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCollate.CheckedChanged
        If CType(sender, CheckBox).Checked = True Then Me.picCollate.Image = My.Resources.collate_on_130_42_16M Else Me.picCollate.Image = My.Resources.collate_off_130_42_16M
    End Sub

    Private Sub frmPrint_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        'draw border rectangles if Vista or greater
        If Version.OperatingSystem.IsWindowsVistaOrGreater Then
            'draw background rectangle
            Using sb As New SolidBrush(SystemColors.Window)
                ' 2 * Bottom - Height - ClientHeight equals btnCancel.Top minus the gap below the
                ' buttons. For example, 363 - (398 - 386) = 351, so the band and line end that
                ' same gap above the buttons.
                e.Graphics.FillRectangle(sb, 0, 0, ClientRectangle.Width, (btnCancel.Bottom * 2) - btnCancel.Height - ClientRectangle.Height)
            End Using

            'draw line
            Using p As New Pen(SystemColors.ControlDark, 1)
                e.Graphics.DrawLine(p, 0, (btnCancel.Bottom * 2) - btnCancel.Height - ClientRectangle.Height, ClientRectangle.Width, (btnCancel.Bottom * 2) - btnCancel.Height - ClientRectangle.Height)
            End Using
        End If
    End Sub

    Private Sub DropDowns_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comPrinter.TextChanged, comPaperSize.TextChanged, comPaperSource.TextChanged
        ' The tooltip shows the full entry text, which may be cut off in a narrow drop-down.
        ToolTip.SetToolTip(CType(sender, Control), CType(sender, Control).Text)
    End Sub
End Class
