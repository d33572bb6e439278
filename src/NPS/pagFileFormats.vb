''' <summary>
''' A settings page that lists the built-in image file formats in a list view and handles its
''' configure and delete buttons. LoadSettings fills the list through LoadFileFormats, which adds
''' each row through AddFileFormat. Each row stores the description as its text and the extensions,
''' location and open/save mode as subitems 1 to 3. The configure handler picks an options dialog by
''' searching the extension subitem of the single selected row. The delete handler only shows
''' messages and never removes rows.
''' </summary>
Public Class pagFileFormats
    Implements IConfigurationEditor

#Region " Control Implementation Code "

    Private _SettingsQueue As NPSSettingsQueue

    Public Property SettingsQueue() As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
        Get
            Return _SettingsQueue
        End Get
        Set(ByVal value As NPSSettingsQueue)
            _SettingsQueue = value
        End Set
    End Property

#End Region

#Region " File Format Handling "

    ''' <summary>
    ''' Clearing first means repeated LoadSettings calls rebuild the list instead of appending
    ''' duplicate rows.
    ''' </summary>
    Private Sub LoadFileFormats()
        lvwFileFormats.Items.Clear()

        'Load NPS file formats
        AddFileFormat("NPS Image Editor document (multi-layer)", ".npsd .npst", "Internal", "Both")
        AddFileFormat("Bitmap", ".bmp", "Internal", "Both")
        AddFileFormat("Joint Photo Experts Group format", ".jpg .jpeg", "Internal", "Both")
        AddFileFormat("Graphics Interchange Format", ".gif", "Internal", "Both")
        AddFileFormat("Portable Network Graphics", ".png", "Internal", "Both")
        AddFileFormat("Tagged Image File Format", ".tif .tiff", "Internal", "Both")
        AddFileFormat("Windows Icon", ".ico", "Internal", "Both")
        AddFileFormat("NPS Brush", ".bru", "Internal", "Both")
        AddFileFormat("Raw Bitmap Object", ".bitmap", "Internal", "Both")
    End Sub

    ''' <summary>
    ''' Subitem order fixes the column indexes: Extensions is 1, Location is 2 and OpenSave is 3.
    ''' The configure handler reads index 1, so reordering these calls breaks its dispatch.
    ''' </summary>
    Private Sub AddFileFormat(Description As String, Extensions As String, Location As String, OpenSave As String)
        Dim NewItem As New ListViewItem With {
            .Text = Description
        }
        NewItem.SubItems.Add(Extensions)
        NewItem.SubItems.Add(Location)
        NewItem.SubItems.Add(OpenSave)
        lvwFileFormats.Items.Add(NewItem)
    End Sub

#Region " Button Handlers "

    Private Sub cmdFileFormatsConfigure_Click(sender As Object, e As EventArgs) Handles cmdFileFormatsConfigure.Click
        ' Requiring exactly one selection is what lets the code below use SelectedItems(0). Zero
        ' or several selected rows get a warning and an early return.
        If lvwFileFormats.SelectedItems.Count <> 1 Then
            MsgBoxEx("", "Please select a single item to modify.", "You must select exactly one item to configure.", Text, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)

            Exit Sub
        End If

        ' Contains works on the space-separated extension text, so ".npsd .npst" matches this
        ' branch. The first matching branch wins, and any row without .npsd, .gif or .png falls
        ' through to the no-options message.
        If lvwFileFormats.SelectedItems(0).SubItems(1).Text.Contains(".npsd") Then
            ' ShowDialog opens the dialog modally with this page as its owner.
            frmFileFormatNPSD.ShowDialog(Me)
        ElseIf lvwFileFormats.SelectedItems(0).SubItems(1).Text.Contains(".gif") Then
            frmFileFormatGIF.ShowDialog(Me)
        ElseIf lvwFileFormats.SelectedItems(0).SubItems(1).Text.Contains(".png") Then
            frmFileFormatPNG.ShowDialog(Me)
        Else
            MsgBoxEx("", "This file format has no configurable options.", "", Text, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        End If
    End Sub

    Private Sub cmdFileFormatsDelete_Click(sender As Object, e As EventArgs) Handles cmdFileFormatsDelete.Click
        ' Unlike configure, any non-zero number of selected rows passes this check.
        If lvwFileFormats.SelectedItems.Count = 0 Then
            MsgBoxEx("", "Please select an item to modify.", "You must select at least one item for deletion.", Text, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)

            Exit Sub
        End If

        ' Every row in the list is added as "Internal", so any selection reaches this message and
        ' nothing is deleted.
        MsgBoxEx("", "You may not delete built-in format handlers.",
                 "Please select an external format handler to delete.", Text, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' The list is filled before the four buttons are skinned. This is the only call to
    ''' LoadFileFormats in the class.
    ''' </summary>
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        LoadFileFormats()
        SetSkinnedButton(cmdFileFormatsConfigure)
        SetSkinnedButton(cmdFileFormatsDelete)
        SetSkinnedButton(Button4)
        SetSkinnedButton(Button1)
    End Sub
End Class
