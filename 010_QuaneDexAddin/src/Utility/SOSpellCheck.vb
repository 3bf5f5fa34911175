' Wraps a late-bound spell-check object: ConnectSpellCheckControl stores it, and the other members
' forward calls to it by member name at run time. FireEvent lets callers raise this class's events
' by numeric ID. DialogTitle, DoSpellCheck and ConnectSpellCheckControl use On Error Resume Next,
' so a failing call is ignored. AddControl and ReleaseControls have no such guard and throw if
' used before an object is connected.
Namespace Utility
    Public Class SOSpellCheck

        Public Event BeforeChange()
        Public Event AfterChange()
        Public Event BeforeNextSpellCheckControl()
        Public Event CompleteSpellCheck()
        Public Event AfterSpellCheckDialogIsDisplayed()


        Private M_ControlRef As Object
        Public Sub ReleaseControls()
            M_ControlRef.ReleaseControls()
        End Sub
        Public Sub AddControl(ByVal textControl As Object)
            M_ControlRef.AddControl(textControl)
        End Sub

        Public Property DialogTitle() As String
            Get
                On Error Resume Next
                ' If the read fails, the property returns Nothing.
                DialogTitle = M_ControlRef.SpellCaption
            End Get
            Set(ByVal Value As String)
                On Error Resume Next
                M_ControlRef.SpellCaption = Value
            End Set
        End Property


        Public Sub DoSpellCheck(Optional ByVal FromStart As Boolean = False)
            On Error Resume Next
            M_ControlRef.SpellCheck(FromStart)
        End Sub


        Public Sub ConnectSpellCheckControl(ByVal ControlRef As Object)
            On Error Resume Next
            M_ControlRef = ControlRef
            ' ReleaseControls runs on the newly connected object right away, so AddControl calls
            ' belong after connecting.
            M_ControlRef.ReleaseControls()
        End Sub

        ''' <summary>
        ''' The values skip 3 and 4; FireEvent matches on these exact numbers, and an unlisted value
        ''' raises no event.
        ''' </summary>
        Public Enum SOSpellCheckEventsEnum
            SOSPCheck_BeforeNextSpellCheckControl = 1
            SOSPCheck_CompleteSpellCheck = 2
            SOSPCheck_BeforeChange = 5
            SOSPCheck_AfterChange = 6
            SOSPCheck_AfterSpellCheckDialogIsDisplayed = 7
        End Enum


        Public Sub FireEvent(ByVal EventID As SOSpellCheckEventsEnum)
            Select Case EventID

                Case Utility.SOSpellCheck.SOSpellCheckEventsEnum.SOSPCheck_BeforeChange
                    RaiseEvent BeforeChange()

                Case Utility.SOSpellCheck.SOSpellCheckEventsEnum.SOSPCheck_AfterSpellCheckDialogIsDisplayed
                    RaiseEvent AfterSpellCheckDialogIsDisplayed()

                Case Utility.SOSpellCheck.SOSpellCheckEventsEnum.SOSPCheck_AfterChange
                    RaiseEvent AfterChange()

                Case Utility.SOSpellCheck.SOSpellCheckEventsEnum.SOSPCheck_BeforeNextSpellCheckControl
                    RaiseEvent BeforeNextSpellCheckControl()

                Case Utility.SOSpellCheck.SOSpellCheckEventsEnum.SOSPCheck_CompleteSpellCheck
                    RaiseEvent CompleteSpellCheck()

            End Select
        End Sub

    End Class


End Namespace
