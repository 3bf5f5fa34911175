' Maps chosen controls inside a UserControl to named values so their contents can be exported to a
' DataTable, plain text or HTML, filled back from a DataTable, or spell checked. Add records each
' control as a serialized SOAutomationControlRef string in a name-keyed collection, storing the
' control's position as child indices from the UserControl down. Every export, import or
' spell-check method decodes each stored string and walks that index path with FindControl to
' reach the live control. It skips the control unless it is visible and its name is registered,
' then reads or writes the mapped property through reflection. Because lookup goes by child index,
' the control tree must keep the same child order between Add and later calls.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports QuaneDex.Addin.Utility
Imports QuaneDex.Addin.Data


Namespace Automation
    'QuaneDex automation framework.
    'What is it?
    'AutomationControlRef is just a dumb little class
    'that holds a control name and a description
    'of where it is in the hierarchy...
    'it it meant to help add controls that you wish
    'to map automation to (for importimg and exporting
    'data to dataTables).
    Friend Class SOAutomationControlRef
        ''' <summary>
        ''' Child indices from the outermost container under the UserControl down to the control, as
        ''' produced by GetPathAsKeyAddress.
        ''' </summary>
        Public ControlLocation() As String
        Public ControlName As String
        Public PropertyToMap As String

        ''' <summary>
        ''' Finds the type of the mapped property, converts Value to it for six primitive types,
        ''' then sets the property, falling back to a public field of the same name. For example, a
        ''' cell value "1" mapped to an Integer property becomes 1 before assignment. When no such
        ''' property exists, the conversion step throws and is skipped, so the value goes
        ''' unconverted to the field. Every failure is swallowed and leaves the control unchanged.
        ''' </summary>
        Public Sub SetControlValue(ByVal c As Control, ByVal Value As Object)
            Dim pType As Type
            Try
                pType = c.GetType.GetProperty(PropertyToMap).PropertyType
            Catch
            End Try

            Try
                Select Case pType.FullName
                    Case "System.Boolean" : Value = CType(Value, Boolean)
                    Case "System.String" : Value = CType(Value, String)
                    Case "System.Int32" : Value = CType(Value, Integer)
                    Case "System.Int16" : Value = CType(Value, Short)
                    Case "System.Int64" : Value = CType(Value, Long)
                    Case "System.DateTime" : Value = CType(Value, DateTime)
                End Select
            Catch
            End Try

            Try
                c.GetType.GetProperty(PropertyToMap).SetValue(c, Value, Nothing)
            Catch
                Try
                    c.GetType.GetField(PropertyToMap).SetValue(c, Value)
                Catch
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Reads properties only, not fields; returns Nothing when the property is missing or its
        ''' getter throws.
        ''' </summary>
        Public Function GetControlValue(ByVal c As Control) As Object
            Try
                Return c.GetType.GetProperty(PropertyToMap).GetValue(c, Nothing)
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The form is name;property;indices, for example "txtName;Text;0,2" for child 2 of child
        ''' 0. FromString splits in the same order, so names and property names must not contain ';'
        ''' and the path parts must not contain ','.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return ControlName & ";" & PropertyToMap & ";" & String.Join(",", ControlLocation)
        End Function

        ''' <summary>
        ''' Needs at least three ';'-separated parts; fewer throw IndexOutOfRangeException to the
        ''' caller.
        ''' </summary>
        Public Sub FromString(ByVal s As String)
            Dim strArr() As String = s.Split(";"c)
            ControlName = strArr(0)
            PropertyToMap = strArr(1)
            ControlLocation = strArr(2).Split(","c)
        End Sub
    End Class

    Public Class SOWorkspaceAutomation
        Private _AddinRef As Addin.Core.SOAddInExtensionWorkspace
        ''' <summary>
        ''' Keyed by control name. NameValueCollection.Add with an existing name appends rather than
        ''' replaces, and Item then returns the values joined by a comma.
        ''' </summary>
        Private _c As New System.Collections.Specialized.NameValueCollection

        ''' <summary>
        ''' Climbs from c through its parents, prepending each control's index within its parent's
        ''' Controls, and stops once the parent reached is u. For example, a TextBox at index 3
        ''' inside a Panel at index 1 of u gives {"1","3"}.
        ''' </summary>
        Private Function GetPathAsKeyAddress(ByVal c As Control, ByVal u As UserControl) As String()
            Dim tc As Control = c
            Dim ct As String
            While Not tc Is Nothing
                If ct Is Nothing Then
                    ct = CStr(tc.Parent.Controls.GetChildIndex(tc))
                Else
                    ct = (CStr(tc.Parent.Controls.GetChildIndex(tc)) & "," & ct)
                End If
                Try
                    tc = tc.Parent
                    If tc Is u Then
                        Exit While
                    End If
                Catch
                    tc = Nothing
                End Try
            End While
            ' Split throws only when no index was collected, and then Nothing is returned.
            Try
                Return ct.Split(","c)
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Starts at u.Controls and, for each entry, takes that child of the control reached so
        ''' far. A non-numeric or out-of-range index makes the whole lookup return Nothing.
        ''' </summary>
        Private Function FindControl(ByVal KeyAddress() As String, ByVal u As UserControl) As Control
            If KeyAddress.Length = 0 Then Return Nothing
            Try
                Dim BaseControl As Control = Nothing
                Dim ControlIndex As String
                Dim TargetControls As Control.ControlCollection = u.Controls
                Dim TypeIndex As Integer = 1
                Dim ii As Integer
                For ii = 0 To KeyAddress.Length - 1
                    ControlIndex = KeyAddress(ii)
                    BaseControl = TargetControls.Item(CInt(ControlIndex))
                    Try
                        TargetControls = BaseControl.Controls
                    Catch
                    End Try
                Next
                Return BaseControl
            Catch
                Return Nothing
            End Try
        End Function

        Public Sub Clear()
            _c.Clear()
        End Sub

        ''' <summary>
        ''' A control whose path cannot be computed, or whose name is already registered, is
        ''' silently not added as a new mapping.
        ''' </summary>
        Public Sub Add(ByVal u As UserControl, ByVal c As Control, ByVal ControlPropertyName As String)
            Try
                Dim cref As New SOAutomationControlRef
                cref.ControlLocation = GetPathAsKeyAddress(c, u)
                cref.ControlName = c.Name
                cref.PropertyToMap = ControlPropertyName
                _c.Add(c.Name, cref.ToString)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Maps the control's Text property by default.
        ''' </summary>
        Public Sub Add(ByVal u As UserControl, ByVal c As Control)
            Add(u, c, "Text")
        End Sub

        Private Function ControlExist(ByVal Name As String) As Boolean
            ' The loops use this to require that the found control's own name is registered, not
            ' just the stored key.
            Return Not _c.Item(Name) Is Nothing
        End Function

        Public Sub SetControlsFromDataTable(ByVal u As UserControl, ByVal d As DataTable)
            ' Only row 0 of d is read, with each column looked up by control name. A missing
            ' column or an empty table throws inside the Try, and that control is skipped.
            If d Is Nothing Or u Is Nothing Then Exit Sub
            Dim cf As New SOAutomationControlRef
            Dim c As Control
            Dim key As String
            For Each key In _c.Keys
                cf.FromString(_c.Item(key))
                c = FindControl(cf.ControlLocation, u)
                ' Hidden controls are neither filled nor exported, so a control made invisible
                ' keeps its current value.
                If Not c Is Nothing AndAlso (c.Visible And ControlExist(c.Name)) Then
                    Try
                        ' DataRow.Item does not return Nothing, so a DBNull cell passes this test.
                        ' Its conversion and assignment then fail inside SetControlValue, leaving
                        ' the control unchanged.
                        If Not d.Rows(0).Item(c.Name) Is Nothing Then
                            cf.SetControlValue(c, d.Rows(0).Item(c.Name))
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End Sub

        ''' <summary>
        ''' Produces a table named Title, or u.Name when Title is Nothing, with one column per
        ''' visible registered control written through SODataHelper. SetControlsFromDataTable reads
        ''' row 0 by these same column names.
        ''' </summary>
        Public Function ControlsToDataTable(ByVal u As UserControl, ByVal Title As String) As DataTable
            If u Is Nothing Then Return Nothing
            Dim table As New DataTable()
            Dim dh As New SODataHelper
            Dim cr As New SOAutomationControlRef
            If Title Is Nothing Then Title = u.Name
            table.TableName = Title
            Dim c As Control
            Dim key As String
            For Each key In _c.Keys
                cr.FromString(_c.Item(key))
                c = FindControl(cr.ControlLocation, u)
                If Not c Is Nothing AndAlso (c.Visible And ControlExist(c.Name)) Then
                    Try
                        dh.WriteColumnValue(table, c.Name, cr.GetControlValue(c))
                    Catch
                    End Try
                End If
            Next
            Return table
        End Function

        ''' <summary>
        ''' Starts with a heading line built from Title, then adds one "name : value" line per
        ''' visible registered control. CStr turns a Nothing value into an empty value part.
        ''' </summary>
        Public Function ControlsToText(ByVal u As UserControl, ByVal Title As String) As String
            If u Is Nothing Then Return Nothing
            If Title Is Nothing Then Title = u.Name
            Dim text As String
            If Not Title Is Nothing Then
                text = (" --- " & Title & " --- " & vbCrLf & vbCrLf)
            End If
            Dim cr As New SOAutomationControlRef
            Dim c As Control
            Dim key As String
            For Each key In _c.Keys
                cr.FromString(_c.Item(key))
                c = FindControl(cr.ControlLocation, u)
                If Not c Is Nothing AndAlso (c.Visible And ControlExist(c.Name)) Then
                    Try
                        text = text & c.Name & " : " & CStr(cr.GetControlValue(c)) & vbCrLf
                    Catch
                    End Try
                End If
            Next
            Return text
        End Function

        ''' <summary>
        ''' Releases controls left from an earlier run, hands over every visible registered control
        ''' mapped to Text (matched case-insensitively), then starts the check. It needs the
        ''' workspace given to the constructor.
        ''' </summary>
        Public Sub SpellCheckControls(ByVal u As UserControl)
            If u Is Nothing Then Exit Sub
            Dim cr As New SOAutomationControlRef
            Dim key As String
            Dim c As Control
            With _AddinRef.SpellCheck
                .ReleaseControls()
                For Each key In _c.Keys
                    cr.FromString(_c.Item(key))
                    c = FindControl(cr.ControlLocation, u)
                    If Not c Is Nothing AndAlso (c.Visible And ControlExist(c.Name)) Then
                        Try
                            If cr.PropertyToMap.ToUpper = "TEXT" Then
                                .AddControl(c)
                            End If
                        Catch
                        End Try
                    End If
                Next
                .DialogTitle = "Spell Check"
                .DoSpellCheck(False)
            End With
        End Sub


        ''' <summary>
        ''' Builds a two-column Name/Value HTML table. Each value passes through
        ''' HttpUtility.HtmlEncode so markup in a control's text appears as text.
        ''' </summary>
        Public Function ControlsToHTML(ByVal u As UserControl, ByVal Title As String) As String
            If u Is Nothing Then Return Nothing
            If Title Is Nothing Then Title = u.Name
            Dim cf As New SOAutomationControlRef
            Dim s As String = "<html><body>"
            s = (s & ("<b><font face='Arial' size='4' color='#0000FF'>" + Title + "</font></b><br><br>"))
            s = (s & "<DIV ALIGN='left'><TABLE BORDER='0' CELLPADDING='4' CELLSPACING='0' STYLE='border-collapse: collapse' BORDERCOLOR='#111111'  >")
            s = (s & "<TR><TD   VALIGN='top' ALIGN='center'><B><FONT SIZE='2' FACE='Arial'>Name</FONT></B></TD>")
            s = (s & "<TD VALIGN='top' ALIGN='center'><B><FONT SIZE='2' FACE='Arial'>Value</FONT></B></TD>")
            Dim c As Control
            Dim key As String
            For Each key In _c.Keys
                cf.FromString(_c.Item(key))
                c = FindControl(cf.ControlLocation, u)
                If Not c Is Nothing AndAlso (c.Visible And ControlExist(c.Name)) Then
                    Try
                        s = s & ("<TR><TD NOWRAP VALIGN='top'><B><FONT SIZE='2' FACE='Arial'>" & c.Name & " : </FONT></B></TD>")
                        s = s & ("  <TD VALIGN='top'><FONT SIZE='2' FACE='Arial'>" & System.Web.HttpUtility.HtmlEncode(CStr(cf.GetControlValue(c))) & "</FONT></TD>")
                    Catch
                    End Try
                End If
            Next
            s = s & (" </TABLE> </DIV>")
            s = s & "<BR><BR><p><font color='#C0C0C0' size='2' face='Arial'>Generated by </font><a href='http://www.product-site.example'><font size='2' face='Arial' color='#C0C0C0'>QuaneDex</font></a></p>"
            s = s & ("</body></html>")
            Return s
        End Function


        ''' <summary>
        ''' The workspace supplies the spell checker used by SpellCheckControls; no other member
        ''' here uses it.
        ''' </summary>
        Public Sub New(ByVal Addin As Core.SOAddInExtensionWorkspace)
            _AddinRef = Addin
        End Sub

    End Class
End Namespace
