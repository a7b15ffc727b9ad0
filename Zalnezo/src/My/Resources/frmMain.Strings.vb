Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class frmMain_Strings
        
        ''' <summary>
        ''' Created on the first read of ResourceManager and then kept for the life of the process.
        ''' Every property below goes through it.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        ''' <summary>
        ''' Stays Nothing until Culture is set. A Nothing culture makes each lookup use the current
        ''' thread's CurrentUICulture at the moment of the read.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        ''' <summary>
        ''' Every member is Shared, so nothing in this class calls the constructor. The suppression
        ''' keeps code analysis from reporting it as uncalled.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            ' Friend keeps instances from being created outside this assembly. No instance is
            ' needed to read any property.
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' This check is not locked. Two threads reading at once may each build a manager,
                ' and whichever is stored last is kept. Both managers read the same base name from
                ' the same assembly.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name must match the embedded resource name exactly, and frmMain
                    ' passes this same name when it reads AutoSaveVaultFileStatus. If no resources
                    ' match this name for the culture or the neutral fallback, lookups throw
                    ' MissingManifestResourceException rather than returning Nothing.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalnezo.frmMain.Strings", GetType(frmMain_Strings).Assembly)
                    ' The field is assigned only after the constructor returns, so if construction
                    ' throws, resourceMan stays Nothing and the next read tries again. Building
                    ' the manager loads no resources yet. A missing or misnamed resource first
                    ' shows up at the first GetString call, not here.
                    resourceMan = temp
                End If
                ' Every text property reaches the resources through this getter, so the first read
                ' of any text, whichever one it is, creates the manager. Setting Culture touches
                ' only resourceCulture and creates nothing. The manager keeps each culture's
                ' loaded resource set, so only the first read under a given culture pays to load
                ' it.
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Returns only what was assigned here. While nothing is assigned it returns
                ' Nothing, not the thread's current UI culture.
                Return resourceCulture
            End Get
            Set
                ' Culture is Shared, so setting it changes the language of every property in this
                ' class, on every thread, from the next read on. Setting it back to Nothing
                ' returns to following the thread's UI culture.
                resourceCulture = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each property looks its key up on every read and caches no text, so a changed Culture
        ''' takes effect on the next read. A key absent from the resources for every culture in the
        ''' fallback chain returns Nothing.
        ''' </summary>
        Friend Shared ReadOnly Property ApplicationReadyStatus() As String
            Get
                ' The key string must match the resource name exactly, because lookups are
                ' case-sensitive by default. Renaming a property does not rename its key, and
                ' renaming a resource breaks its property without a compile error.
                Return ResourceManager.GetString("ApplicationReadyStatus", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Like every text property here, it has no setter and no backing field. The wording lives
        ''' only in the resource entry, so changing what the user sees means editing the resources,
        ''' not this code.
        ''' </summary>
        Friend Shared ReadOnly Property AutoCompleteRecordButtonDefaultText() As String
            Get
                ' Passing resourceCulture directly reads the same field that the Culture getter
                ' returns. With Culture set to de-DE, the lookup tries de-DE, then de, then the
                ' neutral resources, and returns the text from the first of those that holds this
                ' key.
                Return ResourceManager.GetString("AutoCompleteRecordButtonDefaultText", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The button text, the menu item text and the two mode texts are four separate keys. A
        ''' translation can cover any one of them and leave the rest to fall back to the neutral
        ''' text.
        ''' </summary>
        Friend Shared ReadOnly Property AutoCompleteRecordFormFillerModeText() As String
            Get
                ' Fallback works key by key. A satellite that translates only some AutoComplete
                ' keys gives a mix of translated and neutral texts side by side.
                Return ResourceManager.GetString("AutoCompleteRecordFormFillerModeText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AutoCompleteRecordKeystrokeModeText() As String
            Get
                ' If the entry stored under this key is not a string, GetString throws
                ' InvalidOperationException instead of returning Nothing. Keeping every entry
                ' behind these properties as text avoids that.
                Return ResourceManager.GetString("AutoCompleteRecordKeystrokeModeText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AutoCompleteRecordMenuItemDefaultText() As String
            Get
                Return ResourceManager.GetString("AutoCompleteRecordMenuItemDefaultText", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Each status text in this class is its own key, separate from the menu and button texts
        ''' for the same action. Rewording a status leaves the matching menu item as it was.
        ''' </summary>
        Friend Shared ReadOnly Property AutoCompleteRecordStatus() As String
            Get
                Return ResourceManager.GetString("AutoCompleteRecordStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AutoCompleteSimpleTemplate() As String
            Get
                ' The text comes back exactly as stored. Nothing here formats it or fills
                ' placeholders, so any placeholder tokens reach the caller unchanged, and the
                ' caller must supply matching arguments.
                Return ResourceManager.GetString("AutoCompleteSimpleTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AutoCompleteSmartTemplate() As String
            Get
                ' Neither this template nor the simple one is trimmed or escaped. Leading or
                ' trailing spaces and line breaks in the resource value are returned as they are.
                Return ResourceManager.GetString("AutoCompleteSmartTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AutoSaveVaultFileStatus() As String
            Get
                ' frmMain replaces a literal {0} in this text with the vault file name. A
                ' translation that drops or changes that token shows the text without the name.
                Return ResourceManager.GetString("AutoSaveVaultFileStatus", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Backup, close, save, save-as, sync and view-backups each have their own DefaultText key.
        ''' The shared suffix is only part of each key name and links nothing at run time.
        ''' </summary>
        Friend Shared ReadOnly Property BackUpVaultFileMenuItemDefaultText() As String
            Get
                Return ResourceManager.GetString("BackUpVaultFileMenuItemDefaultText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CloseVaultFileMenuItemDefaultText() As String
            Get
                Return ResourceManager.GetString("CloseVaultFileMenuItemDefaultText", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Properties are listed in alphabetical key order. The order only eases reading and has no
        ''' effect on lookup, so a new property can go anywhere in the class.
        ''' </summary>
        Friend Shared ReadOnly Property ContextMenuAutoComplete() As String
            Get
                Return ResourceManager.GetString("ContextMenuAutoComplete", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Collapse and expand are two unrelated entries to the manager, and neither getter reads
        ''' the other. Each needs its own translation in every satellite.
        ''' </summary>
        Friend Shared ReadOnly Property ContextMenuCollapseTreeNode() As String
            Get
                Return ResourceManager.GetString("ContextMenuCollapseTreeNode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuCopyComments() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyComments", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Each custom field has its own key. A further custom field needs both a new resource
        ''' entry and a new property here.
        ''' </summary>
        Friend Shared ReadOnly Property ContextMenuCopyCustom1() As String
            Get
                ' The digit is part of the literal key, so Custom1 through Custom4 are four
                ' independent entries. No loop or index builds these names, and a fifth would not
                ' be found by pattern.
                Return ResourceManager.GetString("ContextMenuCopyCustom1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuCopyCustom2() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyCustom2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuCopyCustom3() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyCustom3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuCopyCustom4() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyCustom4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuCopyEmail() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyEmail", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' CopyField and CopyItem sit beside the per-field copy keys, such as email, password, URL
        ''' and username. This class does not relate them, and each getter reads only its own entry.
        ''' </summary>
        Friend Shared ReadOnly Property ContextMenuCopyField() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyField", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuCopyItem() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyItem", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Reading this text does not touch any vault data. The getter returns only the menu
        ''' wording from the resources, whatever the item it is shown for.
        ''' </summary>
        Friend Shared ReadOnly Property ContextMenuCopyPassword() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyPassword", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuCopyUrl() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyUrl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuCopyUsername() As String
            Get
                Return ResourceManager.GetString("ContextMenuCopyUsername", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Cut, paste, delete and edit each read their own key. Wording one of them differently in
        ''' a translation does not carry over to the others.
        ''' </summary>
        Friend Shared ReadOnly Property ContextMenuCutItem() As String
            Get
                Return ResourceManager.GetString("ContextMenuCutItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuDeleteItem() As String
            Get
                Return ResourceManager.GetString("ContextMenuDeleteItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuEditItem() As String
            Get
                Return ResourceManager.GetString("ContextMenuEditItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuExpandTreeNode() As String
            Get
                Return ResourceManager.GetString("ContextMenuExpandTreeNode", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The launch menu text and OpenUrlToolTipText are different keys. A change to one leaves
        ''' the other's wording in place, even though both refer to a URL.
        ''' </summary>
        Friend Shared ReadOnly Property ContextMenuLaunchUrl() As String
            Get
                Return ResourceManager.GetString("ContextMenuLaunchUrl", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The three ContextMenuNew keys for group, identity and password match the three
        ''' Create...SupplementalText keys by name. The manager still treats all six as independent
        ''' entries.
        ''' </summary>
        Friend Shared ReadOnly Property ContextMenuNewGroup() As String
            Get
                Return ResourceManager.GetString("ContextMenuNewGroup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuNewIdentity() As String
            Get
                Return ResourceManager.GetString("ContextMenuNewIdentity", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuNewPassword() As String
            Get
                Return ResourceManager.GetString("ContextMenuNewPassword", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ContextMenuPasteItem() As String
            Get
                Return ResourceManager.GetString("ContextMenuPasteItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CreateGroupSupplementalText() As String
            Get
                ' The supplemental texts are looked up in the same way as the menu texts. A
                ' missing supplemental key returns Nothing while its menu key may still resolve.
                Return ResourceManager.GetString("CreateGroupSupplementalText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CreateIdentitySupplementalText() As String
            Get
                Return ResourceManager.GetString("CreateIdentitySupplementalText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CreatePasswordSupplementalText() As String
            Get
                Return ResourceManager.GetString("CreatePasswordSupplementalText", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' Access-denied texts exist under separate keys for cut, delete, drop and paste, so each
        ''' operation can word its refusal differently.
        ''' </summary>
        Friend Shared ReadOnly Property CutGroupAccessDeniedMessage() As String
            Get
                Return ResourceManager.GetString("CutGroupAccessDeniedMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeleteGroupAccessDeniedMessage() As String
            Get
                ' The delete access-denied text and the delete confirmation prompt are separate
                ' entries. Which one appears is decided outside this class, which only returns the
                ' wording.
                Return ResourceManager.GetString("DeleteGroupAccessDeniedMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeleteGroupConfirmationPrompt() As String
            Get
                Return ResourceManager.GetString("DeleteGroupConfirmationPrompt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeleteRecordConfirmationPrompt() As String
            Get
                ' The group and record confirmation prompts are distinct keys, so a translation
                ' can phrase the deletion of a group differently from the deletion of a single
                ' record.
                Return ResourceManager.GetString("DeleteRecordConfirmationPrompt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DetailPaneCategoryEmptyPlaceholder() As String
            Get
                ' The empty-placeholder texts for the detail pane, the sequential list and the
                ' search results each have their own key. None of them substitutes for another
                ' when one is missing.
                Return ResourceManager.GetString("DetailPaneCategoryEmptyPlaceholder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DropGroupDuplicateDescriptionMessage() As String
            Get
                ' The drop and paste duplicate-description texts are separate keys, DropGroup here
                ' and PasteGroup further down. Editing one does not change the other.
                Return ResourceManager.GetString("DropGroupDuplicateDescriptionMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DropGroupRecursionMessage() As String
            Get
                ' The recursion message has a drop key only. No paste counterpart exists among the
                ' properties in this class.
                Return ResourceManager.GetString("DropGroupRecursionMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DropListItemAccessDeniedMessage() As String
            Get
                Return ResourceManager.GetString("DropListItemAccessDeniedMessage", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The drop and paste variants of the trial limit text are separate keys. Changing one does
        ''' not change the other.
        ''' </summary>
        Friend Shared ReadOnly Property DropListItemTrialRecordLimitReachedMessage() As String
            Get
                Return ResourceManager.GetString("DropListItemTrialRecordLimitReachedMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FieldDescriptorPresentationTemplate() As String
            Get
                ' Like every getter here, it reads through resourceCulture on each call. A value
                ' stored by a caller keeps the language it had when read and does not follow a
                ' later Culture change.
                Return ResourceManager.GetString("FieldDescriptorPresentationTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FilePlaceholderText() As String
            Get
                Return ResourceManager.GetString("FilePlaceholderText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GroupItemCountDescriptor() As String
            Get
                ' The group item count descriptor is separate from the three ItemCount
                ' supplemental keys below, and nothing here joins or counts anything.
                Return ResourceManager.GetString("GroupItemCountDescriptor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InstantSearchBoxHiddenMessage() As String
            Get
                ' The hidden-search-box message and the working status are two keys. Each resolves
                ' through fallback on its own, so one can be translated while the other stays
                ' neutral.
                Return ResourceManager.GetString("InstantSearchBoxHiddenMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InstantSearchWorkingStatus() As String
            Get
                Return ResourceManager.GetString("InstantSearchWorkingStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemCountFileSupplementalText() As String
            Get
                ' File, group and total-group item count texts are three independent entries. A
                ' caller that wants all three reads three properties, each doing its own lookup.
                Return ResourceManager.GetString("ItemCountFileSupplementalText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemCountGroupSupplementalText() As String
            Get
                Return ResourceManager.GetString("ItemCountGroupSupplementalText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemCountTotalGroupSupplementalText() As String
            Get
                Return ResourceManager.GetString("ItemCountTotalGroupSupplementalText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LockStatusLockedButtonText() As String
            Get
                ' The lock status texts form two pairs, button text and tooltip, for the locked
                ' and the unlocked state. Each of the four is its own key, and this class holds no
                ' lock state.
                Return ResourceManager.GetString("LockStatusLockedButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LockStatusLockedTooltip() As String
            Get
                Return ResourceManager.GetString("LockStatusLockedTooltip", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LockStatusUnlockedButtonText() As String
            Get
                ' A culture that translates the locked pair but not the unlocked pair shows mixed
                ' languages when the state changes, because fallback is decided per key.
                Return ResourceManager.GetString("LockStatusUnlockedButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LockStatusUnlockedTooltip() As String
            Get
                Return ResourceManager.GetString("LockStatusUnlockedTooltip", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' This and UpdateContextMenuDownload are distinct keys even where the wording matches, so
        ''' editing one leaves the other as it was.
        ''' </summary>
        Friend Shared ReadOnly Property MenuDownloadUpdate() As String
            Get
                Return ResourceManager.GetString("MenuDownloadUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MenuRestart() As String
            Get
                ' MenuRestart and UpdateContextMenuRestart are likewise separate keys. A shared
                ' wording is only a matter of what the resources contain.
                Return ResourceManager.GetString("MenuRestart", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OpenUrlToolTipText() As String
            Get
                Return ResourceManager.GetString("OpenUrlToolTipText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OpenVaultFileStatus() As String
            Get
                ' Status texts are read fresh on each call. A Culture change made while an
                ' operation is running affects any status read after the change.
                Return ResourceManager.GetString("OpenVaultFileStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordCommentsDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordCommentsDescriptor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordEmailDescriptor() As String
            Get
                ' Descriptor keys cover comments, email, organization, password, URL and username.
                ' Organization has a descriptor, but this class has no ContextMenuCopy key for it.
                Return ResourceManager.GetString("PasswordEmailDescriptor", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' This is one of three expiration column templates, for zero, one and several days. The
        ''' caller picks the variant, and this class does no counting.
        ''' </summary>
        Friend Shared ReadOnly Property PasswordExpiration0DaysColumnTemplate() As String
            Get
                Return ResourceManager.GetString("PasswordExpiration0DaysColumnTemplate", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' This is the message counterpart of the zero-day column template, kept under a separate
        ''' key so the column and the message can be translated independently.
        ''' </summary>
        Friend Shared ReadOnly Property PasswordExpiration0DaysMessage() As String
            Get
                Return ResourceManager.GetString("PasswordExpiration0DaysMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordExpiration1DayColumnTemplate() As String
            Get
                ' Key names use 1Day in the singular and 0Days and MultipleDays in the plural.
                ' Each literal must be typed as it stands in the resources, or the lookup returns
                ' Nothing.
                Return ResourceManager.GetString("PasswordExpiration1DayColumnTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordExpiration1DayMessage() As String
            Get
                ' The one-day column and message keys come in the same pairing as the zero-day
                ' ones. Adding a variant for another count would need both a new column key and a
                ' new message key.
                Return ResourceManager.GetString("PasswordExpiration1DayMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordExpirationMultipleDaysColumnTemplate() As String
            Get
                Return ResourceManager.GetString("PasswordExpirationMultipleDaysColumnTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordExpirationMultipleDaysMessage() As String
            Get
                ' Of the expiration texts, three are column templates and three are messages.
                ' Which count applies is decided outside this class, which takes no number.
                Return ResourceManager.GetString("PasswordExpirationMultipleDaysMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordOrganizationDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordOrganizationDescriptor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordPasswordDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordPasswordDescriptor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordUrlDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordUrlDescriptor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordUsernameDescriptor() As String
            Get
                Return ResourceManager.GetString("PasswordUsernameDescriptor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasteGroupDuplicateDescriptionMessage() As String
            Get
                ' This key and the Paste access-denied and trial-limit keys below it make up the
                ' paste texts. Each is looked up on its own with no shared prefix handling.
                Return ResourceManager.GetString("PasteGroupDuplicateDescriptionMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasteListItemAccessDeniedMessage() As String
            Get
                Return ResourceManager.GetString("PasteListItemAccessDeniedMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasteListItemTrialRecordLimitReachedMessage() As String
            Get
                Return ResourceManager.GetString("PasteListItemTrialRecordLimitReachedMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintVaultFileStatus() As String
            Get
                ' The print status is one of the vault file status keys, alongside open, save,
                ' auto-save and sync, and all are read in the same way.
                Return ResourceManager.GetString("PrintVaultFileStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RefreshListAuthenticationRequiredMessage() As String
            Get
                ' Refresh, view-fields and view-record each have their own authentication-required
                ' key. Rewording one leaves the others as they were.
                Return ResourceManager.GetString("RefreshListAuthenticationRequiredMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RefreshListStatus() As String
            Get
                Return ResourceManager.GetString("RefreshListStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaveVaultFileAsMenuItemDefaultText() As String
            Get
                ' Save has three texts, for the save-as menu item, the save button and the save
                ' menu item, under three separate keys.
                Return ResourceManager.GetString("SaveVaultFileAsMenuItemDefaultText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaveVaultFileButtonDefaultText() As String
            Get
                Return ResourceManager.GetString("SaveVaultFileButtonDefaultText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaveVaultFileMenuItemDefaultText() As String
            Get
                Return ResourceManager.GetString("SaveVaultFileMenuItemDefaultText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaveVaultFileStatus() As String
            Get
                Return ResourceManager.GetString("SaveVaultFileStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SearchResultsEmptyMessage() As String
            Get
                Return ResourceManager.GetString("SearchResultsEmptyMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SequentialListEmptyPlaceholder() As String
            Get
                ' The sequential list has two placeholder keys, one for an empty list and one for
                ' more items. A missing key returns Nothing for that case only.
                Return ResourceManager.GetString("SequentialListEmptyPlaceholder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SequentialListMoreItemsPlaceholder() As String
            Get
                Return ResourceManager.GetString("SequentialListMoreItemsPlaceholder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StartPageNewVaultFileButtonText() As String
            Get
                Return ResourceManager.GetString("StartPageNewVaultFileButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StartPageNewVaultFileButtonToolTipText() As String
            Get
                Return ResourceManager.GetString("StartPageNewVaultFileButtonToolTipText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StartPageOpenMyVaultFileButtonText() As String
            Get
                ' OpenMyVaultFile has a button text but no tooltip key here, unlike the New and
                ' Open start page buttons, which each have both.
                Return ResourceManager.GetString("StartPageOpenMyVaultFileButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StartPageOpenVaultFileButtonText() As String
            Get
                Return ResourceManager.GetString("StartPageOpenVaultFileButtonText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property StartPageOpenVaultFileButtonToolTipText() As String
            Get
                Return ResourceManager.GetString("StartPageOpenVaultFileButtonToolTipText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SyncVaultFileMenuItemDefaultText() As String
            Get
                Return ResourceManager.GetString("SyncVaultFileMenuItemDefaultText", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The sync menu item has a default text and a placeholder text under separate keys. A
        ''' third key holds the sync status.
        ''' </summary>
        Friend Shared ReadOnly Property SyncVaultFileMenuItemPlaceholderText() As String
            Get
                Return ResourceManager.GetString("SyncVaultFileMenuItemPlaceholderText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SyncVaultFileStatus() As String
            Get
                Return ResourceManager.GetString("SyncVaultFileStatus", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' The time span texts are also split into zero, one and several days, which lets each
        ''' language phrase the counts its own way. The choice among them is made by the caller.
        ''' </summary>
        Friend Shared ReadOnly Property TimeSpan0DayTemplate() As String
            Get
                ' The time span keys spell the zero case as 0Day, while the expiration keys use
                ' 0Days. A key copied from one group into the other would not be found.
                Return ResourceManager.GetString("TimeSpan0DayTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TimeSpan1DayTemplate() As String
            Get
                Return ResourceManager.GetString("TimeSpan1DayTemplate", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' This key uses MultiDay where the expiration keys use MultipleDays. The spelling must
        ''' match the resource entry exactly.
        ''' </summary>
        Friend Shared ReadOnly Property TimeSpanMultiDayTemplate() As String
            Get
                Return ResourceManager.GetString("TimeSpanMultiDayTemplate", resourceCulture)
            End Get
        End Property
        
        ''' <summary>
        ''' This is a separate key from TitleFileNameTemplate, so the read-only title can be worded
        ''' independently. The caller decides which one to read.
        ''' </summary>
        Friend Shared ReadOnly Property TitleFileNameReadOnlyTemplate() As String
            Get
                Return ResourceManager.GetString("TitleFileNameReadOnlyTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TitleFileNameTemplate() As String
            Get
                ' The two file-name title templates and TitleNormal are three independent keys.
                ' The getters do not fall back from one to another.
                Return ResourceManager.GetString("TitleFileNameTemplate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TitleNormal() As String
            Get
                Return ResourceManager.GetString("TitleNormal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateAvailableMessage() As String
            Get
                ' The update available and restart required messages are separate from the update
                ' context menu texts, so message and menu wording can differ within one culture.
                Return ResourceManager.GetString("UpdateAvailableMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateContextMenuDownload() As String
            Get
                Return ResourceManager.GetString("UpdateContextMenuDownload", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateContextMenuRestart() As String
            Get
                Return ResourceManager.GetString("UpdateContextMenuRestart", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UpdateRestartRequiredMessage() As String
            Get
                Return ResourceManager.GetString("UpdateRestartRequiredMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ViewBackupsMenuItemDefaultText() As String
            Get
                ' The view-backups menu text shares only its DefaultText suffix with the other
                ' menu item keys. Lookup matches the whole key, so suffixes carry no meaning.
                Return ResourceManager.GetString("ViewBackupsMenuItemDefaultText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ViewFieldsAuthenticationRequiredMessage() As String
            Get
                Return ResourceManager.GetString("ViewFieldsAuthenticationRequiredMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ViewRecordAuthenticationRequiredMessage() As String
            Get
                ' This is the last property. A new one follows the same form, a ReadOnly Shared
                ' getter passing its exact key and resourceCulture, together with a matching entry
                ' in the resources.
                Return ResourceManager.GetString("ViewRecordAuthenticationRequiredMessage", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
