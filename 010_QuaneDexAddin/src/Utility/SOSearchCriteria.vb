' Carries the settings and running state of one find or find-and-replace operation. It holds the
' find and replace expressions, the case and whole-word options and the operation mode. It also
' holds progress fields (LastFoundIndex, EndOfSearch and Canceled) that callers can read and
' update between calls. No search logic lives here: every property only reads or writes its
' backing field, so no setter validates or touches another property. The Serializable attribute
' lets an instance be serialized as a whole with its current progress.
Namespace Utility

    <Serializable()> Public Class SOSearchCriteria

        Private _FindExpression As String
        Private _ReplaceExpression As String
        Private _MatchCase, _FindWholeWordOnly, _EndOfSearch As Boolean
        ''' <summary>
        ''' A fresh instance starts with LastFoundIndex at 1, and EndOfSearch, Canceled, MatchCase
        ''' and FindWholeWordOnly all False.
        ''' </summary>
        Private _LastFoundIndex As Integer = 1
        Private _Canceled As Boolean = False

        ''' <summary>
        ''' Has no initializer, so it starts at 0, a value outside the named members, which begin at
        ''' 1.
        ''' </summary>
        Private _FindWholeWordOnlyMode As SOFindWholeWordOnlyModeEmum
        ''' <summary>
        ''' New instances default to a plain find.
        ''' </summary>
        Private _OperationMode As SOFindReplaceModeEmum = SOFindReplaceModeEmum.Mode_Find

        Public Enum SOFindWholeWordOnlyModeEmum
            Mode_Any = 1
            Mode_NotStartingNotEnding = 2
            Mode_StartingWith = 3
            Mode_EndingWith = 4
        End Enum
        Public Enum SOFindReplaceModeEmum
            Mode_Find = 1
            Mode_FindReplace = 2
            Mode_FindReplaceAll = 3
        End Enum

        Public Property LastFoundIndex() As Integer
            Get
                Return _LastFoundIndex
            End Get
            Set(ByVal Value As Integer)
                _LastFoundIndex = Value
            End Set
        End Property

        Public Property Canceled() As Boolean
            Get
                Return _Canceled
            End Get
            Set(ByVal Value As Boolean)
                _Canceled = Value
            End Set
        End Property

        Public Property FindExpression() As String
            Get
                Return _FindExpression
            End Get
            Set(ByVal Value As String)
                _FindExpression = Value
            End Set
        End Property

        Public Property ReplaceExpression() As String
            Get
                Return _ReplaceExpression
            End Get
            Set(ByVal Value As String)
                _ReplaceExpression = Value
            End Set
        End Property

        Public Property FindWholeWordOnlyMode() As SOFindWholeWordOnlyModeEmum
            Get
                Return _FindWholeWordOnlyMode
            End Get
            Set(ByVal Value As SOFindWholeWordOnlyModeEmum)
                _FindWholeWordOnlyMode = Value
            End Set
        End Property
        Public Property OperationMode() As SOFindReplaceModeEmum
            Get
                Return _OperationMode
            End Get
            Set(ByVal Value As SOFindReplaceModeEmum)
                _OperationMode = Value
            End Set
        End Property

        Public Property MatchCase() As Boolean
            Get
                Return _MatchCase
            End Get
            Set(ByVal Value As Boolean)
                _MatchCase = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored independently of FindWholeWordOnlyMode, so setting one does not change the other.
        ''' </summary>
        Public Property FindWholeWordOnly() As Boolean
            Get
                Return _FindWholeWordOnly
            End Get
            Set(ByVal Value As Boolean)
                _FindWholeWordOnly = Value
            End Set
        End Property

        Public Property EndOfSearch() As Boolean
            Get
                Return _EndOfSearch
            End Get
            Set(ByVal Value As Boolean)
                _EndOfSearch = Value
            End Set
        End Property


        ''' <summary>
        ''' Leaves ReplaceExpression Nothing; the parameterless constructor leaves both expressions
        ''' Nothing, and every constructor keeps the field defaults above.
        ''' </summary>
        Public Sub New(ByVal Find As String)
            FindExpression = Find
        End Sub

        Public Sub New(ByVal Find As String, ByVal Replace As String)
            FindExpression = Find
            ReplaceExpression = Replace
        End Sub

        Public Sub New()
        End Sub

    End Class
End Namespace
