' Holds no values itself: reading or writing a keyed setting raises an event, and the attached
' handler does the actual lookup or storage, receiving this instance's AddinKey so it can tell
' instances apart.
Namespace Data
    Public Class SOState

        Public Delegate Sub OnValueGetEventHandler(ByVal Key As String, ByRef Value As String, ByVal DefaultValue As String, ByVal AddinKey As String)
        Public Delegate Sub OnValueSetEventHandler(ByVal Key As String, ByVal Value As String, ByVal AddinKey As String)

        Public Event OnValueSet As OnValueSetEventHandler
        Public Event OnValueGet As OnValueGetEventHandler


        Friend AddinKey As String

        Default Public Property Setting(ByVal Key As String, Optional ByVal DefaultValue As String = Nothing) As String
            Get
                Dim Result As String = Nothing
                ' Result starts as Nothing and is passed ByRef, so with no handler attached, or
                ' one that leaves it untouched, the getter returns Nothing rather than
                ' DefaultValue.
                RaiseEvent OnValueGet(Key, Result, DefaultValue, AddinKey)
                Setting = Result
            End Get
            Set(ByVal value As String)
                RaiseEvent OnValueSet(Key, value, AddinKey)
            End Set
        End Property

    End Class
End Namespace
