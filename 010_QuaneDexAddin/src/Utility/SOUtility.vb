' Miscellaneous helpers: volume label and serial number lookups through the Win32
' GetVolumeInformation API, GUID strings, a folder picker, and classification of add-in base-class
' type names. Both disk functions make the same API call. GetDiskSerialNo splits the 32-bit serial
' into two 16-bit halves with HiWord and LoWord and formats each as hex. The type checks
' upper-case both sides, so they match names without regard to case.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility

Namespace Utility
    Public Class SOUtility

#Region " Disk Information "

        ''' <summary>
        ''' Length of the space-filled buffer the API writes the volume label into.
        ''' </summary>
        Const MAX_PATH As Short = 266
        <DllImport("user32", EntryPoint:="SendMessageA", CharSet:=CharSet.Ansi, _
        SetLastError:=True, ExactSpelling:=True)> Private Shared Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lParam As String) As Integer : End Function
        Private Declare Function GetVolumeInformation Lib "kernel32" _
           Alias "GetVolumeInformationA" _
           (ByVal lpRootPathName As String, _
            ByVal lpVolumeNameBuffer As String, _
            ByVal nVolumeNameSize As Integer, _
            ByRef lpVolumeSerialNumber As Integer, _
            ByRef lpMaximumComponentLength As Integer, _
            ByRef lpFileSystemFlags As Integer, _
            ByVal lpFileSystemNameBuffer As String, _
            ByVal nFileSystemNameSize As Integer) _
           As Integer

        Public Function GetDiskSerialNo(ByVal PathName As String) As String
            Dim sVol As String = Space(MAX_PATH)
            Dim dwReturn As String, lpSerialNumber As Integer
            Dim sSerialHigh As String
            Dim dwSerialHigh As Short, dwSerialLow As Short
            Dim sFileSysName As String = Space(32)
            Dim iNulPos As Short
            Dim lpMaximumComponentLength As Integer, lpFileSystemFlags As Integer
            Dim lR As Integer

            ' A nonzero return means success; lpSerialNumber receives the serial as one 32-bit
            ' value.
            lR = GetVolumeInformation(PathName, sVol, Len(sVol), lpSerialNumber, lpMaximumComponentLength, lpFileSystemFlags, sFileSysName, Len(sFileSysName))

            If lR Then
                iNulPos = InStr(sVol, vbNullChar)

                If iNulPos Then
                    sVol = Left$(sVol, iNulPos - 1)
                End If

                If Len(Trim$(sVol)) = 0 Then
                    sVol = "(no label)"
                End If
            Else
                ' dwReturn was never assigned, so a failed lookup returns Nothing.
                Return dwReturn
            End If

            ' For serial &H1A2B3C4D, HiWord gives &H1A2B and LoWord gives &H3C4D, producing
            ' "1A2B-3C4D".
            dwSerialHigh = HiWord(lpSerialNumber)
            dwSerialLow = LoWord(lpSerialNumber)

            ' PadLeft keeps each half four digits wide: a high half of &H1A gives "001A".
            sSerialHigh = Hex(dwSerialHigh).PadLeft(4, "0"c)
            Dim sSerialLow As String = Hex(dwSerialLow).PadLeft(4, "0"c)

            dwReturn = sSerialHigh & "-" & sSerialLow
            Return dwReturn

        End Function


        Public Function GetDiskVolumeName(ByVal PathName As String) As String
            Dim sVol As String = Space(MAX_PATH)
            Dim dwReturn As String, lpSerialNumber As Integer
            Dim iNulPos As Short

            Dim sFileSysName As String = Space(32)
            Dim lpMaximumComponentLength As Integer
            Dim lpFileSystemFlags As Integer
            Dim lR As Integer

            lR = GetVolumeInformation(PathName, sVol, Len(sVol), lpSerialNumber, lpMaximumComponentLength, lpFileSystemFlags, sFileSysName, Len(sFileSysName))

            If lR Then
                ' The API writes a NUL-terminated label into the space-filled buffer; cutting at
                ' the first NUL drops the padding, so "DATA" followed by NUL and spaces becomes
                ' "DATA". A blank label is reported as "(no label)".
                iNulPos = InStr(sVol, vbNullChar)

                If iNulPos Then
                    sVol = Left$(sVol, iNulPos - 1)
                End If

                If Len(Trim$(sVol)) = 0 Then
                    sVol = "(no label)"
                End If

                Return sVol
            Else
                ' dwReturn is never assigned, so a failed lookup returns Nothing.
                Return dwReturn
            End If
        End Function

        Private Function HiWord(ByVal dw As Integer) As Short

            ' Masking keeps the top 16 bits and integer division by &H10000 shifts them down. A
            ' negative serial gives a negative quotient, which still fits a Short and prints as
            ' the same four hex digits.
            Return CShort(((dw And &HFFFF0000) \ &H10000))
        End Function

        Private Function LoWord(ByVal dw As Integer) As Short
            ' When bit 15 is set, the upper bits are filled with ones so the value stays within
            ' Short range as a negative number; &HBC4D becomes -17331, which Hex prints as "BC4D".
            If dw And &H8000 Then
                Return dw Or &HFFFF0000
            Else
                Return dw And &HFFFF
            End If
        End Function

#End Region

        Public Function CreateGUID(ByVal KeepOriginalDashedFormat As Boolean) As String
            If KeepOriginalDashedFormat Then
                Return System.Guid.NewGuid.ToString
            Else
                ' The default GUID format has dashes but no braces, so this yields 32 hex
                ' characters.
                Return System.Guid.NewGuid.ToString.Replace("-", "").Replace("{", "").Replace("}", "")
            End If
        End Function

        Public Function CreateGUID() As String
            Return CreateGUID(False)
        End Function

        ''' <summary>
        ''' Returns the chosen path on OK and Nothing on cancel. If showing the dialog throws, the
        ''' original StartDirectory comes back unchanged. Dispose is wrapped separately so a failure
        ''' there cannot hide the result.
        ''' </summary>
        Public Function BrowseForFolderPath(ByVal StartDirectory As String, ByVal Title As String) As String
            Dim Dlg As New System.Windows.Forms.FolderBrowserDialog
            Try
                Dlg.SelectedPath = StartDirectory
                If Title IsNot Nothing Then Dlg.Description = Title
                Select Case Dlg.ShowDialog()
                    Case System.Windows.Forms.DialogResult.OK
                        StartDirectory = Dlg.SelectedPath
                    Case Else
                        StartDirectory = Nothing
                End Select
            Catch
            End Try
            Try : Dlg.Dispose() : Catch : End Try
            Return StartDirectory
        End Function
        Public Function BrowseForFolderPath(ByVal StartDirectory As String) As String
            Return BrowseForFolderPath(StartDirectory, Nothing)
        End Function

        Public Function GetAddinType(ByVal t As Type) As Interfaces.SOAddinType
            Return GetAddinType(t.FullName)
        End Function
        Public Function GetAddinType(ByVal ClassTypeString As String) As Interfaces.SOAddinType
            ' Exact full-name match, ignoring case; any other name maps to SOAddin_DoesNotExist. A
            ' Nothing string is not caught here and throws.
            Select Case ClassTypeString.ToUpper
                Case "QuaneDex.Addin.BaseClasses.SOWorkSpaceAddin".ToUpper
                    Return Interfaces.SOAddinType.SOAddin_Workspace
                Case "QuaneDex.Addin.BaseClasses.SOExportAddin".ToUpper
                    Return Interfaces.SOAddinType.SOAddin_Export
                Case "QuaneDex.Addin.BaseClasses.SOImportAddin".ToUpper
                    Return Interfaces.SOAddinType.SOAddin_Import
                Case "QuaneDex.Addin.BaseClasses.SOInputOutputAddin".ToUpper
                    Return Interfaces.SOAddinType.SOAddin_InputOutput
                Case "QuaneDex.Addin.BaseClasses.SONodeOutputAddin".ToUpper
                    Return Interfaces.SOAddinType.SOAddin_NodeOutput
            End Select
            Return Interfaces.SOAddinType.SOAddin_DoesNotExist
        End Function


        Public Function IsQuaneDexType(ByVal t As Type) As Boolean
            Return IsQuaneDexType(t.FullName)
        End Function
        Public Function IsQuaneDexType(ByVal ClassTypeString As String) As Boolean
            Try
                ' Matches the namespace text anywhere in the name, so nested namespaces and longer
                ' names containing it also count. A Nothing string is caught and gives False, but
                ' a Nothing Type in the other overload throws before this Try.
                Return (ClassTypeString.ToUpper.IndexOf("QuaneDex.Addin.BaseClasses".ToUpper) > -1)
            Catch
                Return False
            End Try
        End Function


    End Class
End Namespace
