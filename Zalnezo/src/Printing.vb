' Prints the current user's vault files as a report through one shared PrintDocument whose three
' print events share static state. When a job starts, BeginPrint checks the user's keys and walks
' each file's item tree. It decrypts every password and identity record into a flat queue of
' header, field and footer elements, each tagged with its nesting depth. PrintPage runs once per
' page: it draws the page header and footer, then peeks at the front of the queue, measures each
' element and dequeues it only after placing it. It asks for another page when an element does not
' fit or a new file begins. EndPrint clears and releases the queue, discarding the decrypted text.
Imports System.Drawing.Printing
Imports Zalnezo.Users

Public Class Printing
    ''' <summary>
    ''' Page coordinates and margins in System.Drawing.Printing are in hundredths of an inch, so a
    ''' length in inches times this constant gives those units.
    ''' </summary>
    Public Const HundredthsPerInch As Single = 100
    ''' <summary>
    ''' One centimeter is 0.3937 inch, so this is the number of hundredths of an inch in one
    ''' centimeter.
    ''' </summary>
    Public Const HundredthsPerCentimeter As Single = 39.37

    ''' <summary>
    ''' Decides metric use from the region of the current thread's culture, not from the printer or
    ''' the page settings.
    ''' </summary>
    Public Shared Function IsMetric() As Boolean
        Dim thisRegion As New System.Globalization.RegionInfo( _
           System.Threading.Thread.CurrentThread.CurrentCulture.LCID)
        Return thisRegion.IsMetric
    End Function

    ''' <summary>
    ''' Created once and kept for the process, so every print job reuses the same settings object
    ''' and the same three event handlers.
    ''' </summary>
    Private Shared m_Document As PrintDocument
    Public Shared ReadOnly Property Document() As PrintDocument
        Get
            ' Lazy creation means the handlers are attached only once; attaching them on each
            ' access would make one job run BeginPrint and PrintPage several times.
            If m_Document Is Nothing Then
                m_Document = New PrintDocument()
                With m_Document
                    .DefaultPageSettings.Color = False
                    ' Margins are in hundredths of an inch, so this is half an inch on each side,
                    ' and MarginBounds in PrintPage is measured from it.
                    .DefaultPageSettings.Margins = New Margins(50, 50, 50, 50)
                    .DefaultPageSettings.PrinterSettings.Collate = True
                    ' BeginPrint fills the queue, PrintPage consumes it page by page, and EndPrint
                    ' releases it; the three share the static fields below.
                    AddHandler .BeginPrint, New PrintEventHandler(AddressOf BeginPrint)
                    AddHandler .PrintPage, New PrintPageEventHandler(AddressOf PrintPage)
                    AddHandler .EndPrint, New PrintEventHandler(AddressOf EndPrint)
                End With
            End If
            Return m_Document
        End Get
    End Property

    ''' <summary>
    ''' When False, a group or item is printed only if its own Print flag is set; the check happens
    ''' both for the group being walked and for each child.
    ''' </summary>
    Private Shared m_PrintAll As Boolean = True
    Public Shared Property PrintAll() As Boolean
        Get
            Return m_PrintAll
        End Get
        Set(ByVal value As Boolean)
            m_PrintAll = value
        End Set
    End Property

#Region "Print "
    ''' <summary>
    ''' Path of the last file whose header element was seen at the start of a page; it is repeated
    ''' in the header of every following page.
    ''' </summary>
    Private Shared CurrentFilePath As String
    ''' <summary>
    ''' Reset in BeginPrint so the crop warning box appears at most once per job, however many pages
    ''' have elements that are too tall.
    ''' </summary>
    Private Shared CropWarningShown As Boolean
    ''' <summary>
    ''' Counts the PrintPage calls in the current job, starting at 1, because BeginPrint resets it
    ''' to 0.
    ''' </summary>
    Private Shared PageNumber As Integer
    ''' <summary>
    ''' Built in document order by BeginPrint, then consumed from the front by PrintPage; an element
    ''' stays in the queue until it has been placed on a page.
    ''' </summary>
    Private Shared PrintElements As Queue(Of PrintElement)
    ''' <summary>
    ''' Taken once at the start of the job so every page footer shows the same time.
    ''' </summary>
    Private Shared PrintTime As Date

    ''' <summary>
    ''' Enumerate each encrypted record and decrypt fields to create PrintElement objects.
    ''' </summary>
    ''' <remarks>
    ''' Important: The list is *not sorted* before printing occurs, to allow consecutive
    ''' printing of selections and to prevent a lag of several seconds in the UI before
    ''' PrintDialog appears.
    ''' </remarks>
    Private Shared Sub BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        ' Without a signed-in user there is nothing to decrypt, so the job is cancelled before any
        ' page event runs.
        If CurrentUser Is Nothing Then
            e.Cancel = True
            Return
        End If

        ' The lock on the user object is held for the whole decryption pass, and the key check
        ' must pass before any record is read.
        SyncLock CurrentUser
            If Not Zalnezo.Marshal.Security.CheckKeys(CurrentUser, Nothing, False) Then
                e.Cancel = True
                Return
            End If

            ' Initialize
            CropWarningShown = False
            ' Per-job state is reset here because the document object and these static fields
            ' outlive each job.
            PageNumber = 0
            PrintElements = New Queue(Of PrintElement)
            PrintTime = Date.Now

            ' Decrypt the contents
            For Each currentFile As File.VaultFile In File.Files
                PrintElements.Enqueue(New FileHeaderPrintElement(currentFile.Path))
                Printing.DecryptFieldsIterateChildren(currentFile.Items, 0)
                PrintElements.Enqueue(New FileFooterPrintElement)
            Next
        End SyncLock
    End Sub
    ''' <summary>
    ''' Recursive walk that appends elements for one group's children in display order. Nested
    ''' groups are bracketed by header and footer elements one level deeper. Password and identity
    ''' records become a header, one field element per non-empty value, then a footer. Any other
    ''' kind of item adds nothing.
    ''' </summary>
    Private Shared Sub DecryptFieldsIterateChildren(ByVal groupParent As List.ListItem.Group, _
     ByVal indents As Integer)
        ' Return if... (1) printing specific items and (2) this group will not be printed
        If Not PrintAll AndAlso Not groupParent.Print Then Return

        ' Children come in the user's chosen sort order, so the printout follows the same order at
        ' every level.
        Dim items As List.ListItem() = groupParent.Items.ItemsSorted(CurrentUser, CurrentUser.SortKey)
        ' Field labels come from the printing string resources, so labels follow the UI culture.
        Dim rm As New Resources.ResourceManager( _
         "Zalnezo.Printing.Strings", Reflection.Assembly.GetExecutingAssembly)

        For Each item As List.ListItem In items
            ' An unmarked group is skipped here together with all its descendants, because the
            ' recursive call is never made.
            If Not PrintAll AndAlso Not item.Print Then
                ' Skip this item, do nothing
            ElseIf TypeOf item Is List.ListItem.Group Then
                ' Recurse into this group and print all of its descendents
                Dim thisGroup As List.ListItem.Group = DirectCast(item, List.ListItem.Group)

                ' The header is queued before the recursion and the footer after it, so each
                ' group's records sit between them. For example, a group at depth 0 holding one
                ' record yields a group header at 0, the record's elements at 1, then a group
                ' footer at 0.
                PrintElements.Enqueue(New GroupHeaderPrintElement(thisGroup.Description, indents))
                Printing.DecryptFieldsIterateChildren(thisGroup, indents + 1)
                PrintElements.Enqueue(New GroupFooterPrintElement(indents))
            ElseIf TypeOf item Is List.ListItem.Password Then
                Dim passItem As List.ListItem.Password = DirectCast(item, List.ListItem.Password)
                ' The record's key material is cached for all the field reads below and disposed
                ' once the record's elements are queued.
                Dim rkiv As New Zalnezo.Marshal.Security.RecordKeyIVCache(passItem, CurrentUser)
                PrintElements.Enqueue(New RecordHeaderPrintElement( _
                 passItem.DescriptionCached(CurrentUser), indents))
                With passItem
                    Dim field As String
                    field = .Username(rkiv)
                    ' Empty text fields are left out, so a record prints only the lines it
                    ' actually has.
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorUsername"), field, indents))
                    End If

                    field = .Email(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorEmail"), field, indents))
                    End If

                    field = .Password(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorPassword"), field, indents))
                    End If

                    For Each url As String In .Urls.GetAllUrls(rkiv)
                        If Not String.IsNullOrEmpty(url) Then
                            PrintElements.Enqueue( _
                             New RecordFieldPrintElement(rm.GetString("DescriptorUrl"), url, indents))
                        End If
                    Next url

                    For Each customField As List.CustomField In .CustomFields.GetAllCustomFields(rkiv)
                        If Not String.IsNullOrEmpty(customField.Value) Then
                            PrintElements.Enqueue( _
                             New RecordFieldPrintElement( _
                             rm.GetString("DescriptorCustom").Replace("{0}", customField.Descriptor), _
                             customField.Value, indents))
                        End If
                    Next customField

                    field = .Comments(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorComments"), field, indents))
                    End If

                    ' The three dates are always printed. They are stored as Windows file times
                    ' and shown in local time in the current culture's format.
                    PrintElements.Enqueue( _
                     New RecordFieldPrintElement(rm.GetString("DescriptorDateCreated"), _
                     Date.FromFileTime(.DateCreated).ToString, indents))

                    PrintElements.Enqueue( _
                     New RecordFieldPrintElement(rm.GetString("DescriptorDateModified"), _
                     Date.FromFileTime(.DateLastModified).ToString, indents))

                    PrintElements.Enqueue( _
                     New RecordFieldPrintElement(rm.GetString("DescriptorDatePasswordModified"), _
                     Date.FromFileTime(.DatePasswordLastModified).ToString, indents))

                    ' IIf is a function, so both branches are evaluated before the choice is made.
                    ' The date prints only when expiration is enabled; otherwise a placeholder
                    ' string is printed.
                    PrintElements.Enqueue( _
                     New RecordFieldPrintElement(rm.GetString("DescriptorDatePasswordExpiry"), _
                     CStr(IIf(.PasswordExpirationEnabled, New Date(.PasswordExpirationDate).ToShortDateString, rm.GetString("PasswordExpiryNullPlaceholder"))), indents))
                End With
                PrintElements.Enqueue(New RecordFooterPrintElement(indents))
                ' Releases the cached key material for this record before the next item is read.
                rkiv.Dispose()
            ElseIf TypeOf item Is List.ListItem.Identity Then
                Dim idItem As List.ListItem.Identity = DirectCast(item, List.ListItem.Identity)
                Dim rkiv As New Zalnezo.Marshal.Security.RecordKeyIVCache(idItem, CurrentUser)
                PrintElements.Enqueue(New RecordHeaderPrintElement( _
                 idItem.DescriptionCached(CurrentUser), indents))

                With idItem
                    Dim field As String
                    ' The name parts are joined in the record's chosen display form into a single
                    ' Name line.
                    field = Zalnezo.Globalization.DisplayName.GetDisplayName(.DisplayNameForm, .NameTitle(rkiv), .NameFirst(rkiv), .NameMiddle(rkiv), .NameLast(rkiv), .NameSuffix(rkiv), False)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorName"), field, indents))
                    End If

                    Try
                        ' The birthdate is stored as a tick count in text form. If it is empty,
                        ' not a number, or out of range, an exception is thrown and the catch
                        ' below drops the line.
                        field = New Date(Long.Parse(.Birthdate(rkiv))).ToShortDateString
                        If Not String.IsNullOrEmpty(field) Then
                            PrintElements.Enqueue( _
                             New RecordFieldPrintElement(rm.GetString("DescriptorBirthdate"), field, indents))
                        End If
                    Catch
                        ' Disregard any exceptions while parsing the birthdate
                    End Try

                    field = .Gender(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorGender"), field, indents))
                    End If

                    field = .CompanyName(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorCompany"), field, indents))
                    End If

                    field = .TaxId(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorTaxId"), field, indents))
                    End If

                    ' Calling code, number and extension are combined into one display string; the
                    ' line is printed only if that string is non-empty.
                    field = AutoComplete.SmartAutoComplete.GetTelephoneDisplayString( _
                    .TelephoneHomeCallingCode(rkiv), .TelephoneHome(rkiv), .TelephoneHomeExt(rkiv))
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorTelephoneHome"), field, indents))
                    End If

                    field = AutoComplete.SmartAutoComplete.GetTelephoneDisplayString( _
                    .TelephoneWorkCallingCode(rkiv), .TelephoneWork(rkiv), .TelephoneWorkExt(rkiv))
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorTelephoneWork"), field, indents))
                    End If

                    field = AutoComplete.SmartAutoComplete.GetTelephoneDisplayString( _
                    .TelephoneMobileCallingCode(rkiv), .TelephoneMobile(rkiv), .TelephoneMobileExt(rkiv))
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorTelephoneMobile"), field, indents))
                    End If

                    field = AutoComplete.SmartAutoComplete.GetTelephoneDisplayString( _
                     .TelephonePagerCallingCode(rkiv), .TelephonePager(rkiv), .TelephonePagerExt(rkiv))
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorTelephonePager"), field, indents))
                    End If

                    field = AutoComplete.SmartAutoComplete.GetTelephoneDisplayString( _
                     .TelephoneFaxCallingCode(rkiv), .TelephoneFax(rkiv), .TelephoneFaxExt(rkiv))
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorTelephoneFax"), field, indents))
                    End If

                    field = .Email1(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorEmail1"), field, indents))
                    End If

                    field = .Email2(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorEmail2"), field, indents))
                    End If

                    field = .Email3(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorEmail3"), field, indents))
                    End If

                    ' Each non-empty address part is appended followed by a newline, so all parts
                    ' print as one multi-line field.
                    Dim mailingBuilder As New System.Text.StringBuilder
                    field = .AddressMailing1(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        mailingBuilder.AppendLine(field)
                    End If
                    field = .AddressMailing2(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        mailingBuilder.AppendLine(field)
                    End If
                    field = .AddressMailingCity(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        mailingBuilder.AppendLine(field)
                    End If
                    field = .AddressMailingState(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        mailingBuilder.AppendLine(field)
                    End If
                    field = .AddressMailingPostal(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        mailingBuilder.AppendLine(field)
                    End If
                    field = .AddressMailingCountry(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        mailingBuilder.AppendLine(field)
                    End If
                    ' Any appended part adds at least one character plus a newline, so a length
                    ' over 1 means at least one part was present.
                    If mailingBuilder.Length > 1 Then
                        ' The start index and count limit the replacement to the final newline.
                        ' For example, "Paris" + NewLine + "France" + NewLine becomes "Paris" +
                        ' NewLine + "France", so no empty line is measured or printed.
                        mailingBuilder.Replace(System.Environment.NewLine, String.Empty, mailingBuilder.Length - System.Environment.NewLine.Length, System.Environment.NewLine.Length)
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorAddressMailing"), mailingBuilder.ToString, indents))
                    End If

                    Dim billingBuilder As New System.Text.StringBuilder
                    field = .AddressBilling1(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        billingBuilder.AppendLine(field)
                    End If
                    field = .AddressBilling2(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        billingBuilder.AppendLine(field)
                    End If
                    field = .AddressBillingCity(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        billingBuilder.AppendLine(field)
                    End If
                    field = .AddressBillingState(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        billingBuilder.AppendLine(field)
                    End If
                    field = .AddressBillingPostal(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        billingBuilder.AppendLine(field)
                    End If
                    field = .AddressBillingCountry(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        billingBuilder.AppendLine(field)
                    End If
                    If billingBuilder.Length > 1 Then
                        billingBuilder.Replace(System.Environment.NewLine, String.Empty, billingBuilder.Length - System.Environment.NewLine.Length, System.Environment.NewLine.Length)
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorAddressBilling"), billingBuilder.ToString, indents))
                    End If

                    ' The custom label template has a {0} slot that receives the record's own
                    ' descriptor for this field.
                    field = .Custom1(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement( _
                         rm.GetString("DescriptorCustom").Replace("{0}", .Custom1Descriptor(rkiv)), _
                         field, indents))
                    End If

                    field = .Custom2(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement( _
                         rm.GetString("DescriptorCustom").Replace("{0}", .Custom2Descriptor(rkiv)), _
                         field, indents))
                    End If

                    field = .Custom3(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement( _
                         rm.GetString("DescriptorCustom").Replace("{0}", .Custom3Descriptor(rkiv)), _
                         field, indents))
                    End If

                    field = .Custom4(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement( _
                         rm.GetString("DescriptorCustom").Replace("{0}", .Custom4Descriptor(rkiv)), _
                         field, indents))
                    End If

                    field = .Comments(rkiv)
                    If Not String.IsNullOrEmpty(field) Then
                        PrintElements.Enqueue( _
                         New RecordFieldPrintElement(rm.GetString("DescriptorComments"), field, indents))
                    End If

                    PrintElements.Enqueue( _
                     New RecordFieldPrintElement(rm.GetString("DescriptorDateCreated"), _
                     Date.FromFileTime(.DateCreated).ToString, indents))

                    PrintElements.Enqueue( _
                     New RecordFieldPrintElement(rm.GetString("DescriptorDateModified"), _
                     Date.FromFileTime(.DateLastModified).ToString, indents))
                End With
                PrintElements.Enqueue(New RecordFooterPrintElement(indents))
                rkiv.Dispose()
            End If
        Next item
    End Sub

    ''' <summary>
    ''' Draws one page and returns with HasMorePages set while elements remain. Elements are
    ''' measured before they are drawn, and an element that does not fit is left at the front of the
    ''' queue for the next call.
    ''' </summary>
    Private Shared Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim rm As New Resources.ResourceManager( _
         "Zalnezo.Printing.Strings", Reflection.Assembly.GetExecutingAssembly)
        ' The header template takes the product name, product version and release number in slots
        ' {0}, {1} and {2}.
        Dim appHeader As String = rm.GetString("ApplicationNameHeader").Replace("{0}", Application.ProductName). _
         Replace("{1}", Application.ProductVersion.ToString). _
         Replace("{2}", Version.Release.ToString)

        ' Mono's libgdiplus draws text on a printer page without the page unit's scale (hundredths
        ' of an inch to the page's points), so text came out 100/72 times too large and too far
        ' down: outside the rectangle that clips it, or off the page. Drawn in points at a 72/100
        ' scale, text, lines and measures all keep the hundredths used below.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.ScaleTransform(0.72F, 0.72F)
        End If

        ' Define the default font for printing
        Dim defaultFont As Font = UI.Fonts.DefaultWindowFont

        ' Track how much vertical, horizontal, and real-estate is being used
        Dim vert, headerHeight, footerHeight, rightNumLengths, internalMargin As Integer
        ' All positions below are in the page's hundredths of an inch and start from the margin
        ' rectangle, not the paper edge.
        internalMargin = e.MarginBounds.Left
        vert = e.MarginBounds.Top
        headerHeight = 0
        footerHeight = 0
        rightNumLengths = 0

        ' Counted before drawing, so the first page prints 1.
        PageNumber += 1
        ' If the first element on this page starts a file, that file's path goes in this page's
        ' header; otherwise the previous file's path is reused.
        If TypeOf PrintElements.Peek Is FileHeaderPrintElement Then
            CurrentFilePath = DirectCast(PrintElements.Peek, FileHeaderPrintElement).FilePath
        End If

        ' The header is two lines, measured wrapped to the margin width. The drawn rectangle below
        ' is headerHeight - 1 tall, so the text fits it.
        headerHeight += CInt(e.Graphics.MeasureString(appHeader & vbCrLf & CurrentFilePath, _
         defaultFont, e.MarginBounds.Width).Height)
        headerHeight += 1

        ' Add extra space below the page header
        headerHeight += 5

        ' The footer height is the measured height of the job time plus one unit. The separator
        ' line sits at that height above the bottom margin, and the footer text sits one unit
        ' below the line.
        footerHeight += CInt(e.Graphics.MeasureString(PrintTime.ToString, defaultFont, e.MarginBounds.Width).Height)
        footerHeight += 1

        ' The page number's width is measured so it can be drawn right-aligned against the right
        ' margin.
        rightNumLengths = CInt(e.Graphics.MeasureString(PageNumber.ToString, defaultFont, e.MarginBounds.Width).Width)

        ' Draw details in page header
        e.Graphics.DrawString(appHeader & vbCrLf & CurrentFilePath, defaultFont, Brushes.Black, _
         New RectangleF(internalMargin, vert, e.MarginBounds.Width, headerHeight - 1))

        ' Draw line separating page header from page body
        e.Graphics.DrawLine(Pens.Black, _
         internalMargin, vert + headerHeight - 6, e.MarginBounds.Right, vert + headerHeight - 6)

        ' Draw line separating page body from page footer
        e.Graphics.DrawLine(Pens.Black, internalMargin, e.MarginBounds.Bottom - footerHeight, e.MarginBounds.Right, e.MarginBounds.Bottom - footerHeight)

        ' Draw page footer
        e.Graphics.DrawString(PrintTime.ToString, defaultFont, Brushes.Black, internalMargin, e.MarginBounds.Bottom - footerHeight + 1)
        ' With a right margin at 800 and a number 12 units wide, the page number starts at x = 788
        ' and ends at the margin.
        e.Graphics.DrawString(PageNumber.ToString, defaultFont, Brushes.Black, _
         e.MarginBounds.Right - rightNumLengths, e.MarginBounds.Bottom - footerHeight + 1)

        ' Set to the upper left corner for starting the print-body drawing
        vert += headerHeight

        ' This page's body contents
        Dim itemHeight As Integer
        ' Counts the elements placed on this page. A new file or an oversized element is handled
        ' differently on an empty page.
        Dim itemCount As Integer = 0
        Dim element As PrintElement
        ' The loop exits normally only once the queue is empty. HasMorePages then stays False,
        ' which ends the job.
        Do While PrintElements.Count > 0
            ' Determine the space needed for this item
            element = PrintElements.Peek
            ' A file header that is not first on the page ends the page without being dequeued, so
            ' each file starts at the top of a new page.
            If TypeOf element Is FileHeaderPrintElement Then
                If itemCount > 0 Then
                    e.HasMorePages = True
                    Return
                Else
                    itemHeight = 3
                End If
            ElseIf TypeOf element Is GroupHeaderPrintElement Then
                ' The group title font is a third larger than the default font and bold when the
                ' family supports it. The same font is built again for drawing, so the measured
                ' and drawn heights match.
                Using groupFont As New Font(defaultFont.FontFamily, CSng(1.33 * defaultFont.SizeInPoints), CType(CInt(IIf(defaultFont.FontFamily.IsStyleAvailable(FontStyle.Bold), FontStyle.Bold, defaultFont.Style)), FontStyle))
                    itemHeight = CInt(e.Graphics.MeasureString(DirectCast(element, GroupHeaderPrintElement).Description, groupFont, e.MarginBounds.Width - DirectCast(element, GroupHeaderPrintElement).Indents * 50).Height)
                    itemHeight += 3
                End Using
            ElseIf TypeOf element Is GroupFooterPrintElement Then
                ' A group footer draws nothing; it only adds 10 units of space after a group's
                ' contents.
                itemHeight = 3 + 7
            ElseIf TypeOf element Is RecordHeaderPrintElement Then
                ' Record titles are measured in bold across the width left after indenting 50
                ' units per nesting level.
                Using bfont As Font = UI.Fonts.MakeBold(defaultFont)
                    itemHeight = CInt(e.Graphics.MeasureString(DirectCast(element, RecordHeaderPrintElement).Description, bfont, e.MarginBounds.Width - DirectCast(element, RecordHeaderPrintElement).Indents * 50).Height)
                    itemHeight += 1
                End Using
            ElseIf TypeOf element Is RecordFieldPrintElement Then
                ' A field row is split into a label column of 25% and a value column of 75% of the
                ' width left after the indent plus 20 units. The row is as tall as the taller
                ' wrapped column. For example, at width 750 and depth 1, 680 remains: a 170 label
                ' column and a 510 value column.
                itemHeight = Math.Max(CInt(e.Graphics.MeasureString(DirectCast(element, RecordFieldPrintElement).Descriptor, defaultFont, CInt(0.25 * (e.MarginBounds.Width - DirectCast(element, RecordFieldPrintElement).Indents * 50 - 20))).Height), CInt(e.Graphics.MeasureString(DirectCast(element, RecordFieldPrintElement).Value, defaultFont, CInt(0.75 * (e.MarginBounds.Width - DirectCast(element, RecordFieldPrintElement).Indents * 50 - 20))).Height))
            ElseIf TypeOf element Is RecordFooterPrintElement Then
                itemHeight = 3
            End If

            ' If the item doesn't fit on this page...
            ' 
            ' 1. Alert user then resize the item to fit
            '    if this page contains no items yet
            ' 2. Otherwise... Postpone this item to a new page
            If vert + itemHeight > e.MarginBounds.Bottom - footerHeight Then
                ' On an empty page, moving the element to another page would never help, so it is
                ' cropped to the space left instead.
                If itemCount = 0 Then
                    ' Display this only once per print session
                    If CropWarningShown = False Then
                        MsgBox(rm.GetString("CropWarningMessage"), MsgBoxStyle.Exclamation, Application.ProductName)
                        CropWarningShown = True
                    End If
                    ' The height is clamped to exactly the room above the footer line, so drawing
                    ' is clipped there and the element is then dequeued.
                    itemHeight = e.MarginBounds.Bottom - footerHeight - vert
                Else
                    ' The element stays at the front of the queue because it was only peeked, so
                    ' the next PrintPage call places it first.
                    e.HasMorePages = True
                    Return
                End If
            End If

            ' Draw
            If TypeOf element Is GroupHeaderPrintElement Then
                ' The title is drawn inside a rectangle of the measured or clamped height, so text
                ' beyond that height is clipped.
                Using groupFont As New Font(defaultFont.FontFamily, CSng(1.33 * defaultFont.SizeInPoints), CType(CInt(IIf(defaultFont.FontFamily.IsStyleAvailable(FontStyle.Bold), FontStyle.Bold, defaultFont.Style)), FontStyle))
                    e.Graphics.DrawString(DirectCast(element, GroupHeaderPrintElement).Description, groupFont, Brushes.Black, New RectangleF(internalMargin + DirectCast(element, GroupHeaderPrintElement).Indents * 50, vert, e.MarginBounds.Width - DirectCast(element, GroupHeaderPrintElement).Indents * 50, itemHeight))
                End Using

                ' Draw a thick line below the header and indent according to number of nested groups
                Using thickBlackPen As New Pen(Color.Black, 3)
                    ' The line is 3 units thick, drawn 2 units above the element's bottom, and
                    ' runs from the indented left edge to the right margin.
                    e.Graphics.DrawLine(thickBlackPen, internalMargin + DirectCast(element, GroupHeaderPrintElement).Indents * 50, vert + itemHeight - 2, e.MarginBounds.Right, vert + itemHeight - 2)
                End Using
            ElseIf TypeOf element Is RecordHeaderPrintElement Then
                Using bfont As Font = UI.Fonts.MakeBold(defaultFont)
                    e.Graphics.DrawString(DirectCast(element, RecordHeaderPrintElement).Description, bfont, Brushes.Black, New RectangleF(internalMargin + DirectCast(element, RecordHeaderPrintElement).Indents * 50, vert, e.MarginBounds.Width - DirectCast(element, RecordHeaderPrintElement).Indents * 50, itemHeight))
                End Using

                ' Draw a thin line below the header and indent according to number of nested groups
                e.Graphics.DrawLine(Pens.Black, internalMargin + DirectCast(element, RecordHeaderPrintElement).Indents * 50, vert + itemHeight - 1, e.MarginBounds.Right, vert + itemHeight - 1)
            ElseIf TypeOf element Is RecordFieldPrintElement Then
                ' The label column starts 20 units past the indent. The value column starts where
                ' the label column ends.
                e.Graphics.DrawString(DirectCast(element, RecordFieldPrintElement).Descriptor, defaultFont, Brushes.Black, New RectangleF(internalMargin + DirectCast(element, RecordFieldPrintElement).Indents * 50 + 20, vert, CSng((0.25 * (e.MarginBounds.Width - DirectCast(element, RecordFieldPrintElement).Indents * 50 - 20))), itemHeight))
                ' The value's x offset repeats the label column width, so the two columns meet
                ' without a gap. For example, with depth 1 and a 170 label column, the value
                ' starts 240 units from the left margin.
                e.Graphics.DrawString(DirectCast(element, RecordFieldPrintElement).Value, defaultFont, Brushes.Black, New RectangleF(internalMargin + DirectCast(element, RecordFieldPrintElement).Indents * 50 + 20 + CSng(0.25 * (e.MarginBounds.Width - DirectCast(element, RecordFieldPrintElement).Indents * 50 - 20)), vert, CSng((0.75 * (e.MarginBounds.Width - DirectCast(element, RecordFieldPrintElement).Indents * 50 - 20))), itemHeight))
            End If

            ' Elements that draw nothing, such as file headers and footers, still move the next
            ' element down by their height.
            vert += itemHeight
            ' Dequeued only after the element has been placed, which lets the fit check above
            ' defer an element by returning early.
            PrintElements.Dequeue()

            itemCount += 1  ' Keep track of the number of printed items in this page
        Loop
    End Sub

    ''' <summary>
    ''' Also runs after a job cancelled in BeginPrint, when the queue may never have been built,
    ''' hence the Nothing check.
    ''' </summary>
    Private Shared Sub EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        If PrintElements IsNot Nothing Then
            PrintElements.Clear()
            PrintElements = Nothing
        End If

        ' Resets the job time so the next job's BeginPrint sets a fresh one.
        PrintTime = Nothing
    End Sub

    ''' <summary>
    ''' Common base for the queued elements. PrintPage chooses how to measure and draw each element
    ''' by its concrete type.
    ''' </summary>
    Public MustInherit Class PrintElement
    End Class
    ''' <summary>
    ''' Starts a file in the queue. It forces a page break unless it is first on the page, and its
    ''' path feeds the page header.
    ''' </summary>
    Public Class FileHeaderPrintElement
        Inherits PrintElement
        Private m_FilePath As String
        Public ReadOnly Property FilePath() As String
            Get
                Return m_FilePath
            End Get
        End Property
        Public Sub New(ByVal filePath As String)
            m_FilePath = filePath
        End Sub
    End Class
    ''' <summary>
    ''' Ends a file in the queue; PrintPage has no case for it, so it draws nothing.
    ''' </summary>
    Public Class FileFooterPrintElement
        Inherits PrintElement
    End Class
    ''' <summary>
    ''' Title of a nested group. Indents is the nesting depth, and each level shifts the title 50
    ''' units right.
    ''' </summary>
    Public Class GroupHeaderPrintElement
        Inherits PrintElement

        Private m_Description As String
        Private m_Indents As Integer
        Public ReadOnly Property Description() As String
            Get
                Return m_Description
            End Get
        End Property

        Public ReadOnly Property Indents() As Integer
            Get
                Return m_Indents
            End Get
        End Property

        Public Sub New(ByVal description As String, ByVal indents As Integer)
            m_Description = description
            m_Indents = indents
        End Sub
    End Class
    ''' <summary>
    ''' Closes a group; PrintPage turns it into vertical space only.
    ''' </summary>
    Public Class GroupFooterPrintElement
        Inherits PrintElement

        Private m_Indents As Integer
        Public ReadOnly Property Indents() As Integer
            Get
                Return m_Indents
            End Get
        End Property

        Public Sub New(ByVal indents As Integer)
            m_Indents = indents
        End Sub
    End Class
    ''' <summary>
    ''' Title of a password or identity record, drawn bold and underlined by a thin line at its
    ''' nesting indent.
    ''' </summary>
    Public Class RecordHeaderPrintElement
        Inherits PrintElement

        Private m_Description As String
        Private m_Indents As Integer
        Public ReadOnly Property Description() As String
            Get
                Return m_Description
            End Get
        End Property

        Public ReadOnly Property Indents() As Integer
            Get
                Return m_Indents
            End Get
        End Property

        Public Sub New(ByVal description As String, ByVal indents As Integer)
            m_Description = description
            m_Indents = indents
        End Sub
    End Class
    ''' <summary>
    ''' One label and value pair of a record, drawn as two columns at the record's indent.
    ''' </summary>
    Public Class RecordFieldPrintElement
        Inherits PrintElement

        Private m_Descriptor As String
        Private m_Value As String
        Private m_Indents As Integer
        Public ReadOnly Property Descriptor() As String
            Get
                Return m_Descriptor
            End Get
        End Property
        Public ReadOnly Property Value() As String
            Get
                Return m_Value
            End Get
        End Property
        Public ReadOnly Property Indents() As Integer
            Get
                Return m_Indents
            End Get
        End Property

        Public Sub New(ByVal descriptor As String, ByVal value As String, ByVal indents As Integer)
            m_Descriptor = descriptor
            m_Value = value
            m_Indents = indents
        End Sub
    End Class
    ''' <summary>
    ''' Closes a record; PrintPage turns it into 3 units of vertical space.
    ''' </summary>
    Public Class RecordFooterPrintElement
        Inherits PrintElement

        Private m_Indents As Integer
        Public ReadOnly Property Indents() As Integer
            Get
                Return m_Indents
            End Get
        End Property

        Public Sub New(ByVal indents As Integer)
            m_Indents = indents
        End Sub
    End Class

#End Region
End Class
