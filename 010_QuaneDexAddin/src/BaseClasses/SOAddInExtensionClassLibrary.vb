' Two base classes that host add-ins inherit from. Each wraps a private extension object, either a
' workspace one or an output one, and re-raises that object's events unchanged under its own
' events of the same name, so a derived add-in handles the host's requests by handling the base
' class's events. Each AddIn property getter copies the add-in's UniqueGUID from AddinInformation
' onto the extension's controller before returning the extension, so overriding AddinInformation
' decides that key. The workspace base is a Windows Forms user control. It can also render the
' add-in's data as an HTML table page and write that page to a file path that the render argument
' supplies.
Imports QuaneDex.Addin.Utility
Imports System.Windows.Forms
Imports QuaneDex.Addin.Interfaces
Imports QuaneDex.Addin.Arguments
Imports QuaneDex.Addin.Core
Imports QuaneDex.Addin.Data
Imports QuaneDex.Addin.IO

Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace BaseClasses

    ''' <summary>
    ''' Base 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SOWorkSpaceAddin : Inherits System.Windows.Forms.UserControl : Implements SOAddInExtensionCommonInterface, SOAddInExtensionWorkspaceInterface

#Region "Events"

        '''<remarks />
        Public Event Addin_DataSaveRequest(ByVal e As SOIOSaveArgument)

        '''<remarks />
        Public Event Addin_DataLoadRequest(ByVal e As SOIOLoadArgument)

        '''<remarks />
        Public Event Addin_AddinEnd()

        '''<remarks />
        Public Event Addin_OnPrintRequest(ByVal e As SOPrintArguments)

        '''<remarks />
        Public Event Addin_AddinStart()

        '''<remarks />
        Public Event Addin_SessionEnd()

        '''<remarks />
        Public Event Addin_SessionStart()

        '''<remarks />
        Public Event Addin_UseCustomFindReplace(ByRef e As Boolean)

        '''<remarks />
        Public Event Addin_Configure(ByRef e As SOAddinConfigurationArgument)

        '''<remarks />
        Public Event Addin_TitleChange(ByVal NewTitle As String)


        '''<remarks />
        Public Event Addin_OptionCommandRequest(ByVal e As SOAddInExtensionBase.SOAppOptionsCommandEnum)

        '''<remarks />
        Public Event Addin_AfterAllLoadEventsComplete()

        '''<remarks />
        Public Event Addin_FindReplaceRequest(ByVal e As SOSearchCriteria)

        ''' <summary>
        ''' These two focus events pass through from the extension, the same way as the events above
        ''' them.
        ''' </summary>
        Public Event Addin_BeforeHostGotFocus()
        Public Event Addin_AfterAddinGotFocus()
#End Region

#Region " Declaration "

        ''' <summary>
        ''' Declared WithEvents so that the Handles clauses below bind to it. Assigning a new object
        ''' through the AddIn setter moves those handlers from the old extension to the new one.
        ''' </summary>
        Private WithEvents _SOAddInExtension As New SOAddInExtensionWorkspace


#End Region


#Region "Event Handling"

        ''' <summary>
        ''' Each handler in this region only re-raises the matching extension event with the same
        ''' argument, so derived classes never subscribe to the extension themselves.
        ''' </summary>
        Private Sub _SOAddInExtension_Addin_BeforeHostGotFocus() Handles _SOAddInExtension.Addin_BeforeHostGotFocus
            RaiseEvent Addin_BeforeHostGotFocus()
        End Sub

        Private Sub _SOAddInExtension_Addin_AfterAddinGotFocus() Handles _SOAddInExtension.Addin_AfterAddinGotFocus
            RaiseEvent Addin_AfterAddinGotFocus()
        End Sub
        Private Sub _SOAddInExtension_Addin_AfterAllLoadEventsComplete() Handles _SOAddInExtension.Addin_AfterAllLoadEventsComplete
            RaiseEvent Addin_AfterAllLoadEventsComplete()
        End Sub

        Private Sub _SOAddInExtension_Addin_FindReplaceRequest(ByVal e As SOSearchCriteria) Handles _SOAddInExtension.Addin_FindReplaceRequest
            RaiseEvent Addin_FindReplaceRequest(e)
        End Sub

        Private Sub _SOAddInExtension_Addin_OptionCommandRequest(ByVal e As SOAddInExtensionBase.SOAppOptionsCommandEnum) Handles _SOAddInExtension.Addin_OptionCommandRequest
            RaiseEvent Addin_OptionCommandRequest(e)
        End Sub


        Private Sub _SOAddInExtension_Addin_DataSaveRequest(ByVal e As SOIOSaveArgument) Handles _SOAddInExtension.Addin_DataSaveRequest
            RaiseEvent Addin_DataSaveRequest(e)
        End Sub

        Private Sub _SOAddInExtension_Addin_DataLoadRequest(ByVal e As SOIOLoadArgument) Handles _SOAddInExtension.Addin_DataLoadRequest
            RaiseEvent Addin_DataLoadRequest(e)
        End Sub

        ''' <summary>
        ''' The base builds a new default info object on every read. Unless a derived class
        ''' overrides this, the key that the AddIn getter copies comes from that default instance.
        ''' </summary>
        Public Overridable ReadOnly Property AddinInformation() As SOAddinClassInfo Implements SOAddInExtensionCommonInterface.AddinInformation
            Get
                Return New SOAddinClassInfo()
            End Get
        End Property

        Public ReadOnly Property AddinType() As SOAddinType Implements SOAddInExtensionCommonInterface.AddinType
            Get
                ' Fixed for this base class. The output base below answers SOAddin_NodeOutput
                ' instead.
                Return SOAddinType.SOAddin_Workspace
            End Get
        End Property

        Public Property AddIn() As SOAddInExtensionWorkspace Implements SOAddInExtensionWorkspaceInterface.AddIn
            Get
                ' The key is set again on every read of AddIn, so a later change to
                ' AddinInformation is picked up. If the controller or the info throws, the message
                ' is shown in a box and the extension is still returned, with its key left as
                ' before.
                Try
                    _SOAddInExtension.Controller.AddinKey = Me.AddinInformation.UniqueGUID
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally

                End Try

                Return _SOAddInExtension
            End Get
            Set(ByVal Value As SOAddInExtensionWorkspace)
                _SOAddInExtension = Value
            End Set
        End Property

        Private Sub _SOAddInExtension_Addin_OnPrintRequest(ByVal e As SOPrintArguments) Handles _SOAddInExtension.Addin_OnPrintRequest
            RaiseEvent Addin_OnPrintRequest(e)
        End Sub

        Private Sub _SOAddInExtension_Addin_SessionStart() Handles _SOAddInExtension.Addin_SessionStart
            RaiseEvent Addin_SessionStart()
        End Sub

        Private Sub _SOAddInExtension_Addin_SessionEnd() Handles _SOAddInExtension.Addin_SessionEnd
            RaiseEvent Addin_SessionEnd()
        End Sub

        Private Sub _SOAddInExtension_Addin_AddinEnd() Handles _SOAddInExtension.Addin_AddinEnd
            RaiseEvent Addin_AddinEnd()
        End Sub

        Private Sub _SOAddInExtension_Addin_AddinStart() Handles _SOAddInExtension.Addin_AddinStart
            RaiseEvent Addin_AddinStart()
        End Sub

        Private Sub _SOAddInExtension_Addin_TitleChange(ByVal e As String) Handles _SOAddInExtension.Addin_TitleChange
            RaiseEvent Addin_TitleChange(e)
        End Sub

        Private Sub _SOAddInExtension_Addin_UseCustomFindReplace(ByRef e As Boolean) Handles _SOAddInExtension.Addin_UseCustomFindReplace
            ' The parameter is ByRef on both sides, so a handler that sets e to True changes the
            ' variable the extension passed in.
            RaiseEvent Addin_UseCustomFindReplace(e)
        End Sub

        ''' <summary>
        ''' Overridable so a derived add-in can render its own page. A failure to render or to write
        ''' the page reaches the caller.
        ''' </summary>
        Public Overridable Sub Addin_RenderHTML(ByVal e As SOIOHTMLRender)
            Try

                Dim TheHelper As New SODataHelper

                ' The helper builds the grid's table from the add-in data carried by the render
                ' argument.
                Dim TempTable As DataTable = TheHelper.GetSelectedExportTableWithColumnsDropped(e.AddinData)

                Dim pageData As String = ""

                Dim dg As New System.Web.UI.WebControls.DataGrid


                dg.DataSource = TempTable

                ' FontInfo refers to the grid's own font style, so setting Name and Size here
                ' changes how the grid renders. Setting the local variable to Nothing only drops
                ' this reference.
                Dim fGrid As FontInfo = dg.Font

                fGrid.Name = "arial"
                fGrid.Size = FontUnit.Point(10)

                fGrid = Nothing

                ' Binding fills the grid's items from TempTable. CellPadding is a style that is
                ' read when the grid renders, so setting it after binding still takes effect.
                dg.DataBind()
                dg.CellPadding = 4

                Dim tw As HtmlTextWriter = e.CreateNewHtmlTextWriter()
                pageData = tw.InnerWriter.ToString()

                ' Output order is the doctype, then html and body opened, then the grid, then two
                ' end tags. RenderEndTag closes the most recently opened tag first, so body closes
                ' before html, and dropping either call leaves an element unclosed.
                tw.Write("<!DOCTYPE html PUBLIC '-//W3C//DTD XHTML 1.0 Transitional//EN' 'http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd'>")
                tw.RenderBeginTag(HtmlTextWriterTag.Html)
                tw.RenderBeginTag(HtmlTextWriterTag.Body)
                dg.RenderControl(tw)
                tw.RenderEndTag()
                tw.RenderEndTag()

                ' A failed file write is reported here, separately from rendering errors.
                Try

                    Dim myio As New SOSimpleIO
                    ' The file gets the full text of the writer's inner writer, including anything
                    ' CreateNewHtmlTextWriter had already placed there. A False result from
                    ' WriteFile becomes an IOException that names the path.
                    If Not myio.WriteFile(e.HTMLPagePath, tw.InnerWriter.ToString) Then Throw New System.IO.IOException("The HTML page could not be written: " & e.HTMLPagePath)

                Catch
                    ' A bare Throw rethrows the original exception with its stack trace intact.
                    Throw
                End Try

            Catch
                ' Rendering errors and the IOException from the inner block reach the caller
                ' unchanged.
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' The argument is passed ByRef through both events, so a handler can replace the
        ''' configuration object the extension receives back.
        ''' </summary>
        Private Sub _SOAddInExtension_Addin_Configure(ByRef e As SOAddinConfigurationArgument) Handles _SOAddInExtension.Addin_Configure
            RaiseEvent Addin_Configure(e)
        End Sub
#End Region
    End Class


    ''' <summary>
    ''' "Base" class that NodeOutput Addin developers inherit from
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SONodeOutputAddin : Implements SOAddInExtensionCommonInterface, SOAddInExtensionOutputInterface

#Region "Events"
        ''' <summary>
        ''' Occurs when QuaneDex is requesting you to render a node to the Addin's output "tool". 
        ''' </summary>
        ''' <param name="e">SOOutputArgument object that contains all needed data for export to your Addin tool</param>
        ''' <remarks></remarks>
        Public Event Addin_OutputRequest(ByRef e As SOOutputArgument)

#End Region

#Region "Declaration"

        ''' <summary>
        ''' The same WithEvents arrangement as in the workspace base, here for the output extension.
        ''' </summary>
        Private WithEvents _SOAddInExtension As New SOAddInExtensionOutput

#End Region

#Region " Event Handling "

        ''' <summary>
        ''' This handler raises Addin_Configure, which is declared further down in the Functionality
        ''' region.
        ''' </summary>
        Private Sub _SOAddInExtension_Addin_Configure(ByRef e As SOAddinConfigurationArgument) Handles _SOAddInExtension.Addin_Configure
            RaiseEvent Addin_Configure(e)
        End Sub

        ''' <summary>
        ''' Handlers of Addin_OutputRequest receive the same argument object that the extension
        ''' raised.
        ''' </summary>
        Private Sub _SOAddInExtension_Addin_OutputRequest(ByVal e As SOOutputArgument) Handles _SOAddInExtension.Addin_OutputRequest
            RaiseEvent Addin_OutputRequest(e)
        End Sub

#End Region

#Region " Derived functions to be overridden "

        ''' <summary>
        ''' Defaults to False. A derived add-in overrides this to report that it needs HTML output.
        ''' </summary>
        Public Overridable ReadOnly Property AddinRequiresHTMLOutput() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' As in the workspace base, each read returns a new default instance unless a derived
        ''' class overrides it, and the AddIn getter takes its key from this value.
        ''' </summary>
        Public Overridable ReadOnly Property AddinInformation() As SOAddinClassInfo Implements SOAddInExtensionCommonInterface.AddinInformation
            Get
                'Must be overridden by user
                Return New SOAddinClassInfo()
            End Get
        End Property

#End Region

#Region " Functionality "

        ''' <summary>
        ''' Occurs when QuaneDex is requesting your NodeOutput object to Configure options.
        ''' </summary>
        ''' <remarks>
        ''' <para>
        ''' Full Configuration options architecture is still being designed. For now, be sure to configure 
        ''' and update options of your tool within the Configure event.
        ''' </para>
        ''' </remarks>
        Public Event Addin_Configure(ByRef e As SOAddinConfigurationArgument)
#End Region

#Region "Properties"

        Public ReadOnly Property AddinType() As SOAddinType Implements SOAddInExtensionCommonInterface.AddinType
            Get
                Return SOAddinType.SOAddin_NodeOutput
            End Get
        End Property


        Public Property AddIn() As SOAddInExtensionOutput Implements SOAddInExtensionOutputInterface.AddIn
            Get
                Try
                    ' The controller key is set on every read. A failure is shown in a message box
                    ' and the extension is still returned.
                    _SOAddInExtension.Controller.AddinKey = Me.AddinInformation.UniqueGUID
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally

                End Try

                Return _SOAddInExtension
            End Get
            Set(ByVal Value As SOAddInExtensionOutput)
                _SOAddInExtension = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
