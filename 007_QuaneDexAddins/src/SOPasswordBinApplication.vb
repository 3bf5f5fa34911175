' Holds the non-visual state of a password bin (its credentials, subject, sort settings and busy,
' loading and dirty flags) and talks to the hosting view only by raising events. LoadState fills
' this state from a DataSet, while ToDataSet and SaveState build one back, so both sides share the
' table names "PasswordBinCredentials" and "Subject" and the column names, and must change
' together. Sorting, focus, title and list changes are requested by raising events. IsBusy folds
' several flags together so sort requests are held back while any of them is set. During
' LoadState, IsLoading stays True until BeforeDataComplete has been raised, which keeps dirty and
' removal notifications quiet.
Imports System.IO.Path
Imports System.IO

Imports QuaneDex.Addin.Data
Imports QuaneDex.Addin.Messaging
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Convert
Imports System.Security.Cryptography
Imports EncryptionClass

Public Class SOPasswordBinApplication


#Region "Globals"

    Friend Credentials As New SOPasswordBinCredentials     '## Credentials for bin.

#End Region 'Globals


#Region "Events"

    Friend Event OnFileSaved(ByVal File As String)
    Friend Event OnEditLastItem()
    Friend Event OnSortRequest()
    Friend Event OnSortComplete()
    Friend Event OnRedoStateChange(ByVal IsSupported As Boolean)
    Friend Event OnUndoStateChange(ByVal IsSupported As Boolean)
    Friend Event BusyStateChange(ByVal e As Boolean)
    Friend Event AfterNewCheckListAdded(ByVal Key As String)
    Friend Event AfterCheckListRemoved(ByVal Key As String)
    Friend Event AfterAllCheckListsCleared()
    Friend Event AfterCheckListsCountChange(ByVal ListIsEmpty As Boolean)
    ''' <summary>
    ''' ByRef lets a handler write the title back into the caller's variable; GetNodeTitle relies on
    ''' this to return a value.
    ''' </summary>
    Friend Event OnNodeTitleRequest(ByRef Nodetitle As String)
    Friend Event RequestListViewClear()
    Friend Event RequestHandleFocus()
    Friend Event RequestDeleteSelected()
    Friend Event OnListViewStyleChange(ByVal ViewStyle As System.Windows.Forms.View)
    Friend Event OnLayoutChange(ByVal ViewStyle As SOPasswordBinApplication.EnumLayout)
    Friend Event OnSplitterChange(ByVal iNewValue As Integer)
    Friend Event BeforeDataComplete()
    Friend Event OnLoadDataComplete()
    Friend Event OnClipBoardChange()
    Friend Event BeforeSave()
    Friend Event AfterSave()
    Friend Event AfterAnyChange()
    Friend Event OnOpenItemRequest(ByVal URL As String)
#End Region 'Events

#Region "General Declarations"

    Dim _ModifySOPasswordBinKey As String        '## Preserves the key of the item undergoing edit.
    Friend Mouse As MouseEventArgs
    Friend ItemsRequireRemoving As Boolean = False

#End Region 'General

#Region "Enums & Versioning"

    Private _Version As Integer = 1               '## Stores the version of the file being loaded.
    Const WriteVersion As Int16 = 1     '## Writes the version of the material being saved.

    Friend TabLimit As Integer
    Friend LoadUserPreferences As Boolean = False

#End Region 'Enums

#Region "Delegates/Constructor/etc"

    Dim _SplitterPosition As Integer
    Private _ListViewStyle As View = View.Details
    Private _IsLoading As Boolean
    Private _IsDirty As Boolean
    Private _IsSelecting As Boolean
    Friend IsLabelEditing As Boolean
    Friend Event OnIsDirty()
    Friend Event OnDeselectAll()

    Friend Enum EnumFocusMode
        ListFocus = 1
        ToolBarFocus = 2
    End Enum

    Friend FocusMode As EnumFocusMode = EnumFocusMode.ListFocus
    Friend IsDragInternal As Boolean

    Private _Layout As EnumLayout = EnumLayout.ListOverWeb
    Private _BrowserIsDragging As Boolean = False
    Private _IsBusy As Boolean = False
    Private _IsBlocking As Boolean = False


    Friend Enum EnumSortBy
        NoneSet = 0
        ByName = 1
        ByChecked = 2
        ByPriority = 3
        ByCategory = 4
        ByCheckedAndByName = 5
        ByPriorityAndByName = 6
        ByCategoryAndByName = 7
    End Enum

    Private _SortBy As EnumSortBy = EnumSortBy.ByPriority
    Friend _SortDirection As Windows.Forms.SortOrder = Windows.Forms.SortOrder.Descending
    Friend _CanCheck As Boolean = True
    Private _IsChecking As Boolean
    Friend Event OnUpdateTitle(ByVal T As String, ByVal PercentTitle As String)
    Dim _Subject As String
    Public Property Subject() As String
        Get

            Return _Subject
        End Get
        Set(ByVal Value As String)

            _Subject = Value
            ' Each change of subject refreshes the title through OnUpdateTitle, always with an
            ' empty percentage part.
            UpdateTitle()

        End Set
    End Property

    Friend Sub UpdateTitle()
        RaiseEvent OnUpdateTitle(Subject, "")
    End Sub


    Friend Property IsChecking() As Boolean
        Set(ByVal iNewValue As Boolean)

            _IsChecking = iNewValue

        End Set
        Get

            Return _IsChecking

        End Get
    End Property

    Friend Property CanCheck() As Boolean
        Set(ByVal iNewValue As Boolean)

            _CanCheck = iNewValue

        End Set
        Get

            Return _CanCheck

        End Get
    End Property

    Friend Property SortDirection() As Windows.Forms.SortOrder
        Set(ByVal Value As Windows.Forms.SortOrder)
            ' The value is stored before the event is raised, so a sort handler reading
            ' SortDirection already sees the new order; no request is raised while IsBusy reads
            ' True.
            _SortDirection = Value
            If IsBusy = False Then
                RaiseEvent OnSortRequest()
            End If

        End Set
        Get
            Return _SortDirection
        End Get
    End Property

    Friend Property SortBy() As EnumSortBy
        Set(ByVal Value As EnumSortBy)
            _SortBy = Value
            If IsBusy = False Then RaiseEvent OnSortRequest()
        End Set
        Get
            Return _SortBy
        End Get
    End Property

    Friend Sub Sort()
        If IsBusy = False Then RaiseEvent OnSortRequest()
    End Sub

    Friend Function GetNodeTitle() As String
        ' Stays Nothing unless some OnNodeTitleRequest handler assigns it, so callers can get
        ' Nothing back.
        Dim Title As String = Nothing
        RaiseEvent OnNodeTitleRequest(Title)
        Return Title
    End Function

    Friend Property IsBusy() As Boolean
        Set(ByVal Value As Boolean)
            _IsBusy = Value
            ' The event carries only the value passed in, not the combined IsBusy, so
            ' BusyStateChange(False) can be raised while IsBusy still reads True, for example
            ' during loading.
            RaiseEvent BusyStateChange(Value)
        End Set
        Get
            ' True if any of the four flags is set; all sort requests in this class check this
            ' first.
            Return _IsBusy Or _IsLoading Or IsSelecting Or _IsBlocking
        End Get
    End Property

    Friend Property BrowserIsDragging() As Boolean
        Set(ByVal Value As Boolean)
            _BrowserIsDragging = Value
        End Set
        Get
            Return _BrowserIsDragging
        End Get
    End Property

    Friend Sub DeSelectAll()
        RaiseEvent OnDeselectAll()
    End Sub

    Friend Property IsSelecting() As Boolean
        Set(ByVal Value As Boolean)
            _IsSelecting = Value
        End Set
        Get
            Return _IsSelecting
        End Get
    End Property

    Friend Property IsDirty() As Boolean
        Get
            Return _IsDirty
        End Get
        Set(ByVal Value As Boolean)
            _IsDirty = Value
            ' Only a change to dirty outside loading is announced; clearing the flag, as SaveState
            ' and LoadState do, never raises OnIsDirty.
            If Value = True And IsLoading = False Then
                RaiseEvent OnIsDirty()
            End If
        End Set
    End Property

    Friend Property IsLoading() As Boolean
        Get
            Return _IsLoading
        End Get
        Set(ByVal Value As Boolean)
            _IsLoading = Value
        End Set
    End Property

    Friend Property SplitterPosition() As Integer
        Get
            Return _SplitterPosition
        End Get
        Set(ByVal Value As Integer)
            _SplitterPosition = Value
            RaiseEvent OnSplitterChange(Value)
        End Set
    End Property

    Friend Property Version() As Integer
        Get
            Return _Version
        End Get
        Set(ByVal Value As Integer)
            _Version = Value
        End Set
    End Property

    Sub New()
        ' Replaces the Details style given in the field initializer, so a new instance starts in
        ' List style.
        _ListViewStyle = View.List
        RaiseEvent RequestListViewClear()
    End Sub

#End Region 'Delegates/Constructor/etc

#Region "Persistence"

    Friend Sub LoadState(ByVal d As DataSet)
        Dim Data As DataTable = Nothing

        ' Set first so the IsDirty reset on the next line and the sort setters further down raise
        ' no events.
        IsLoading = True
        IsDirty = False
        '## Load application settings
        Try
            Data = d.Tables("PasswordBinCredentials")
            ' The table indexer gives Nothing for a missing name, so an absent table and any
            ' failure while parsing both end with the same two empty entries, Username and
            ' Password.
            If Not Data Is Nothing Then
                Credentials.Clear()
                ' Only the first cell of the first row is read, matching the single memo column
                ' and single row that ToDataSet writes.
                Credentials.FromString(CStr(Data.Rows(0)(0)))
            Else
                Credentials.Clear()   '## if no table, create default credential for Username,
                Credentials.Add("Username", "")   '## and no password
                Credentials.Add("Password", "")
            End If
        Catch ex As Exception
            Credentials.Clear()   '## on failure, create default credential for Username,
            Credentials.Add("Username", "")   '## and no password
            Credentials.Add("Password", "")
        End Try

        Try
            ' If the Subject table is missing, Data is Nothing and reading Rows throws, so Subject
            ' falls back to "Passwords"; the sort block below then also fails on Data and the
            ' current sort settings are kept.
            Data = d.Tables("Subject")
            Subject = CStr(Data.Rows(0)(0))
        Catch
            Subject = "Passwords"
        End Try

        Try
            ' The saved sort settings come back first. IsLoading is still True here, so IsBusy
            ' reads True and no sort request is raised from these setters or this call.
            SortBy = CType(Data.Rows(0)("SortBy"), EnumSortBy)
            SortDirection = CType(Data.Rows(0)("SortDirection"), Windows.Forms.SortOrder)
            Sort()
        Catch

        End Try

        ' BeforeDataComplete handlers still see IsLoading True; OnLoadDataComplete handlers see it
        ' cleared, so their sort requests and dirty marks take effect.
        RaiseEvent BeforeDataComplete()
        IsLoading = False
        RaiseEvent OnLoadDataComplete()

    End Sub

    Friend Function ToDataSet() As DataSet
        Dim d As New DataSet
        Dim dt As DataTable = Nothing, nr As DataRow
        Dim h As New SODataHelper

        '## Save application settings

        dt = New DataTable
        dt.TableName = "PasswordBinCredentials"

        With dt.Columns
            .Add(h.CreateColumn("Credentials", SODataTypeEnum.sodtEnumMemo))
        End With

        nr = dt.NewRow

        ' The whole credential set becomes one string, which LoadState passes back through
        ' FromString.
        nr(0) = Credentials.DataToString()

        dt.Rows.Add(nr)

        h.MarkColumnAsPrimaryKey(dt, "Key")

        d.Tables.Add(dt)

        ' A failure here is swallowed and leaves the DataSet without a Subject table, which
        ' LoadState answers with the "Passwords" default and unchanged sort settings.
        Try
            dt = New DataTable
            With dt
                .TableName = "Subject"
                .Columns.Add(h.CreateColumn("Subject", SODataTypeEnum.sodtEnumString))
                .Columns.Add(h.CreateColumn("SortDirection", SODataTypeEnum.sodtEnumInteger))
                .Columns.Add(h.CreateColumn("SortBy", SODataTypeEnum.sodtEnumInteger))
                nr = .NewRow()
            End With


            nr("Subject") = Subject
            ' Enums are stored as Int32 and cast back with CType in LoadState, so the numeric
            ' values of EnumSortBy and SortOrder must stay stable for saved files to load.
            nr("SortBy") = CType(SortBy, Int32)
            nr("SortDirection") = CType(SortDirection, Int32)
            dt.Rows.Add(nr)

            d.Tables.Add(dt)

        Catch
        End Try

        Try
            dt = New DataTable
            With dt
                .TableName = "Secret"
                .Columns.Add(h.CreateColumn("Secret", SODataTypeEnum.sodtEnumString))
                nr = .NewRow()
            End With


            ' A fixed text, not derived from the credentials or any other state.
            nr("Secret") = "Top Secret"
            dt.Rows.Add(nr)

            d.Tables.Add(dt)

        Catch
        End Try
        ' The name must match the TableName set above.
        h.MarkExportTable("Secret", d)


        ToDataSet = d
        '## return data set

    End Function

    Friend Function SaveState() As DataSet

        Try
            ' Exceptions from BeforeSave handlers are swallowed so a failing handler cannot stop
            ' the DataSet from being built.
            RaiseEvent BeforeSave()
        Catch

        End Try
        SaveState = ToDataSet()

        ' Cleared only after the DataSet is built; because the value is False, no OnIsDirty event
        ' follows.
        IsDirty = False
        Try
            ' AfterSave handler errors are swallowed as well, so the built DataSet is still
            ' returned.
            RaiseEvent AfterSave()
        Catch

        End Try
    End Function

    Friend Sub FireCheckListRemoved(ByVal CheckListKey As String, Optional ByVal CatagoryKey As String = "")
        ' Suppressed while loading, so rebuilding lists during LoadState reports no removals.
        If _IsLoading = True Then Exit Sub
        RaiseEvent AfterCheckListRemoved(CheckListKey)

    End Sub


#End Region 'Persistence

#Region "Utility Functions"

    Friend Sub HandleFocus()
        If _IsLoading = True Then Exit Sub
        ' The cursor is reset to the default before the handler moves focus; handler exceptions
        ' are swallowed below.
        Cursor.Current = Cursors.Default
        Try
            RaiseEvent RequestHandleFocus()
        Catch

        End Try
    End Sub

    Friend Sub FireClipBoardChange()

        RaiseEvent OnClipBoardChange()

    End Sub

    Public Enum EnumLayout
        ListOverWeb = 1
        WebOverList = 2
    End Enum

#End Region 'Utility Functions

End Class
