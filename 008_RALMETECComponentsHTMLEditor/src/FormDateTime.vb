' Shows a dialog that lists the current date and time in fourteen standard .NET format strings and
' lets the user pick one, exposing the chosen string in SelectedText. Choosing an entry enables
' OK, and clearing the selection disables it. OK or a double-click sets DialogResult to OK and
' only hides the form, so the caller can still read SelectedText afterwards. Cancel sets Cancel
' and closes the form.
Option Strict On
Option Explicit On 

Imports System.ComponentModel

Partial Public Class FormDateTime

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        OKClickAndClose()

    End Sub

    Public SelectedText As String

    Private Sub FormDateTime_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each single-letter code is a standard DateTime format specifier, so every list entry is
        ' the same instant formatted a different way.
        Dim DateTimeFormats As String = "d,D,t,T,f,F,g,G,m,R,s,u,U,y"

        For Each s As String In DateTimeFormats.Split(","c)
            ListBox1.Items.Add(System.DateTime.Now.ToString(s))
        Next s
    End Sub

    Private Sub OKClickAndClose()

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        ' OK stays enabled only while exactly one item is selected; any other count clears
        ' SelectedText so an earlier choice is not returned.
        btnOK.Enabled = ListBox1.SelectedItems.Count = 1

        If ListBox1.SelectedItems.Count = 1 Then
            SelectedText = CStr(ListBox1.SelectedItem)
        Else
            btnOK.Enabled = False
            SelectedText = Nothing
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        OKClickAndClose()
    End Sub
End Class
