' Small file helpers that swallow exceptions: DeleteFile ignores missing files and any error,
' ReadFile returns Nothing when the file cannot be read, and WriteFile reports success as a
' Boolean.
Imports System.IO

Namespace IO
    Public Class SOSimpleIO

        Public Sub DeleteFile(ByVal Path As String)
            Try
                If System.IO.File.Exists(Path) Then
                    System.IO.File.Delete(Path)
                End If
            Catch
            End Try
        End Sub

        Public Function ReadFile(ByVal Path As String) As String
            Try
                Using r As New System.IO.StreamReader(Path)
                    ReadFile = r.ReadToEnd
                End Using
            Catch
            End Try
        End Function

        Public Function WriteFile(ByVal Path As String, ByVal t As String, ByVal e As System.Text.Encoding) As Boolean
            Try
                ' Append is False, so an existing file is overwritten. The two-argument overload
                ' writes UTF-16 through Encoding.Unicode.
                Using w As New System.IO.StreamWriter(Path, False, e)
                    w.Write(t)
                    w.Flush()
                End Using
                Return True
            Catch
                Return False
            End Try
        End Function

        Public Function WriteFile(ByVal Path As String, ByVal t As String) As Boolean
            Return WriteFile(Path, t, System.Text.Encoding.Unicode)
        End Function

    End Class
End Namespace
