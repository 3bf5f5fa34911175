''' <summary>
''' Wraps an MSHTML document for in-place editing. Assigning Document makes the body editable,
''' builds fresh HTMLContext, HTMLFormatter and HTMLSpellCheck helpers over it, applies any text
''' queued while no document was attached, then raises OnReady(True). Navigate and NewPage drop
''' every document reference, raise OnUpdateContext, and raise OnNavigateRequest so the host can
''' load the page and pass the new document back through Document. Most accessors swallow COM
''' exceptions and return defaults such as False or an empty string.
''' </summary>
Public Class HTMLEditController


#Region "Events"

    Public Event OnUpdateContext()
    Public Event OnReady(ByVal State As Boolean)
    Public Event OnNavigateRequest(ByVal URL As String)

#End Region


#Region "Members"

    ''' <summary>
    ''' Declared WithEvents so _Context_OnUpdateContext follows whichever HTMLContext instance is
    ''' currently stored here.
    ''' </summary>
    WithEvents _Context As HTMLContext
    Private _Doc As mshtml.HTMLDocumentClass
    Private _Body As mshtml.HTMLBodyClass
    Private _Format As HTMLFormatter
    ''' <summary>
    ''' Holds text assigned while no document is attached; Nothing means nothing is waiting.
    ''' </summary>
    Private _PendingText As String
    Private _SpellCheck As HTMLSpellCheck

#End Region


#Region "Public Properties"

    ''' <summary>
    ''' Built from whatever document is attached at first access, and like the context and
    ''' formatter rebuilt when a document is connected.
    ''' </summary>
    Public ReadOnly Property SpellCheck() As HTMLSpellCheck
        Get
            If _SpellCheck Is Nothing Then
                _SpellCheck = New HTMLSpellCheck(_Doc)
            End If
            Return _SpellCheck
        End Get
    End Property

    ''' <summary>
    ''' Lazy creation passes whatever _Doc holds at that moment; connecting a document replaces the
    ''' instance anyway.
    ''' </summary>
    Public ReadOnly Property Context() As HTMLContext
        Get
            If _Context Is Nothing Then
                _Context = New HTMLContext(_Doc)
            End If
            Return _Context
        End Get
    End Property

    Public ReadOnly Property Format() As HTMLFormatter
        Get
            If _Format Is Nothing Then
                _Format = New HTMLFormatter(_Doc)
            End If

            Return _Format
        End Get

    End Property

    Public Property AllowEditing() As Boolean
        Get
            Try
                ' contentEditable is a string such as "true" or "inherit"; a value that cannot
                ' convert to Boolean throws and reads as False.
                Return CType(_Body.contentEditable, Boolean)
            Catch
                Return False
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                _Body.contentEditable = Value.ToString().ToLower()
            Catch
            End Try
        End Set
    End Property

    Public Property DocumentTitle() As String
        Get
            Try
                Return _Doc.title()
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                _Doc.title() = Value
            Catch
            End Try
        End Set
    End Property

    Public Property Document() As mshtml.HTMLDocumentClass
        Get
            Return _Doc
        End Get
        Set(ByVal Value As mshtml.HTMLDocumentClass)
            Try
                ' Order matters: the body and helpers must exist before pending text is written,
                ' and OnReady must fire only once the document is usable.
                _Doc = Value
                'Connect up to this document (init)
                ConnectDocumentObjects()

                'If had pending text, set it
                If HasPendingText Then Text = _PendingText

                'Fire ready event
                FireReadyState(True)
            Catch
            End Try
        End Set
    End Property

    Public Sub FireReadyState(ByVal state As Boolean)
        Try
            RaiseEvent OnReady(state)
        Catch
        End Try
    End Sub

    Public Function NewPage() As Boolean
        Return Navigate("about:blank")
    End Function

    Public Function Navigate(ByVal URl As String) As Boolean
        Try
            ' References are released first so that OnUpdateContext listeners see an empty state
            ' before the host starts loading.
            DisConnectDocumentObjects()
            RaiseEvent OnNavigateRequest(URl)
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Function ConnectDocumentObjects() As Boolean
        Try
            _Body = _Doc.body()
            _Body.contentEditable = "true"

            _Context = New HTMLContext(_Doc)
            _Format = New HTMLFormatter(_Doc)
            _SpellCheck = New HTMLSpellCheck(_Doc)
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function DisConnectDocumentObjects() As Boolean
        Try
            _Format = Nothing
            _SpellCheck = Nothing
            _Context = Nothing
            _Body = Nothing
            _Doc = Nothing
            UpdateContext()
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Sub UpdateContext()
        Try
            RaiseEvent OnUpdateContext()
        Catch
        End Try
    End Sub

    Public ReadOnly Property HasPendingText() As Boolean
        Get
            Return Not (_PendingText Is Nothing)
        End Get
    End Property

    Public ReadOnly Property IsReady() As Boolean
        Get
            Return Not _Doc Is Nothing
        End Get
    End Property

    Public Property Text() As String
        Get
            Try
                Return _Body.innerHTML()
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' In VB, comparing with Nothing treats an empty string as equal, so both Nothing and
            ' "" are stored as a single space.
            If Value = Nothing Then Value = " "
            Try
                If IsReady Then
                    ' Editing is switched off during the innerHTML write and then always switched
                    ' back on, whatever the previous AllowEditing value was.
                    Me.AllowEditing = False
                    _PendingText = Nothing
                    _Body.innerHTML = Value
                    Me.AllowEditing = True
                Else
                    _PendingText = Value
                End If
            Catch
                ' A write that fails keeps the text pending for the next document.
                _PendingText = Value
            End Try
        End Set
    End Property

#End Region


#Region "Handle Update context (now just raising thisone"

    ''' <summary>
    ''' Forwards the context's change notification unchanged to this controller's own listeners.
    ''' </summary>
    Private Sub _Context_OnUpdateContext() Handles _Context.OnUpdateContextEvent

        UpdateContext()

    End Sub

#End Region


End Class
