''' <summary>
''' Edit > Properties: the document's metadata (title, author, organization, version, comments)
''' and, read-only, its size and layer count. OK writes the changed fields into the document.
''' </summary>
Public Class frmProperties
    Inherits Form

    Private ReadOnly Canvas As NPSCanvas
    Private ReadOnly Fields As New Dictionary(Of String, TextBox)
    ''' <summary>
    ''' The order of this array sets the order of the fields on the form, and both the load loop and
    ''' the save loop walk it.
    ''' </summary>
    Private Shared ReadOnly FieldKeys As String() = {"Title", "Author", "Organization", "Version", "Comments"}

    Friend WithEvents lblInfo As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button

    Public Sub New(Canvas As NPSCanvas)
        Me.Canvas = Canvas
        Text = "Document Properties"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 300)

        ' Fields are stacked from the top, and each row starts 8 pixels below the bottom of the
        ' text box above it. The 70-pixel Comments box therefore pushes everything after it down.
        Dim y As Integer = 12
        For Each key In FieldKeys
            Dim lbl As New Label With {.Text = key & ":", .Location = New Point(12, y + 3), .AutoSize = True}
            Dim txt As New TextBox With {.Name = "txt" & key, .Location = New Point(110, y), .Width = 295,
                                         .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right}
            If key = "Comments" Then
                txt.Multiline = True
                txt.Height = 70
                txt.ScrollBars = ScrollBars.Vertical
            End If
            Controls.Add(lbl)
            Controls.Add(txt)
            Fields.Add(key, txt)
            y += txt.Height + 8
        Next
        ' The information label goes directly under the last field, at the y left by the loop.
        lblInfo = New Label With {.Location = New Point(12, y + 2), .AutoSize = True}
        cmdOK = New Button With {.Text = "OK", .Size = New Size(90, 26), .Location = New Point(214, 262), .DialogResult = DialogResult.OK}
        cmdCancel = New Button With {.Text = "Cancel", .Size = New Size(90, 26), .Location = New Point(315, 262), .DialogResult = DialogResult.Cancel}
        Controls.Add(lblInfo)
        Controls.Add(cmdOK)
        Controls.Add(cmdCancel)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub frmProperties_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim doc As NPSDocument = Canvas.CurrentDocument
        ' With no document open, every field and the OK button are disabled, so nothing can be
        ' saved.
        If doc Is Nothing Then
            For Each t In Fields.Values
                t.Enabled = False
            Next
            cmdOK.Enabled = False
            lblInfo.Text = "No document is open."
            Return
        End If
        For Each key In FieldKeys
            ' A key the document does not have is shown as an empty box.
            Fields(key).Text = If(doc.Metadata.ContainsKey(key), doc.Metadata(key), "")
        Next
        lblInfo.Text = "Size: " & doc.Size.Width & " x " & doc.Size.Height & " pixels, " & doc.Layers.Count & " layer(s)"
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim doc As NPSDocument = Canvas.CurrentDocument
        Dim Changed As Boolean = False
        For Each key In FieldKeys
            Dim old As String = If(doc.Metadata.ContainsKey(key), doc.Metadata(key), "")
            Dim val As String = Fields(key).Text
            ' Fields whose text matches the value loaded for that key are left alone, so untouched
            ' keys are never added or rewritten.
            If val = old Then Continue For
            Changed = True
            ' An emptied field removes the key instead of storing an empty string, matching how
            ' the load treats a missing key as "".
            If val = "" Then
                doc.Metadata.Remove(key)
            Else
                doc.Metadata(key) = val
            End If
        Next
        ' This value replaces the OK that the button applies on its own. The caller sees OK only
        ' when at least one field changed, and Cancel otherwise.
        DialogResult = If(Changed, DialogResult.OK, DialogResult.Cancel)
    End Sub
End Class
