Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.CompilerServices

Public Class NPSDrawingToolNames
    Public Const tbWarp As String = "Warp"
End Class

Public Class NPSSettingsQueue
    Implements IEnumerable(Of AppSettingsObject)

    Private Q As New List(Of AppSettingsObject)
    Public IsLoading As Boolean
    Public RequiresRestart As Boolean
    Public RequiresNewInstance As Boolean

    Public Event SettingChanged(ByVal sender As Object, ByVal e As SettingChangedEventArgs)
    Public Sub Add(ByVal Section As String, ByVal Key As String, ByVal Value As String, Optional ByVal ConfigFileIdentifier As String = "NPS")
        ' While loading, nothing is queued and SettingChanged is not raised.
        If Me.IsLoading Then Return
        Dim NewItem As New AppSettingsObject(Section, Key, Value, ConfigFileIdentifier)
        ' An entry with the same Section and Key is replaced, whatever its ConfigFileIdentifier,
        ' and the new value goes to the end of the queue.
        For i = 0 To Q.Count - 1
            ' The For bound is fixed when the loop starts, so after a RemoveAt this guard keeps
            ' Q(i) within the shrunken list.
            If i > Q.Count - 1 Then Exit For
            Dim curIitem = Q(i)
            ' remove duplicates
            If curIitem.Section = Section And curIitem.Key = Key Then
                Q.RemoveAt(i)
            End If
        Next
        Q.Add(NewItem)
        ' Raised for every accepted call, even when the value equals the one already queued.
        RaiseEvent SettingChanged(Me, New SettingChangedEventArgs(Section, Key, Value, False, False))
    End Sub

    Public Sub Clear()
        Q.Clear()
        ' Clearing the queue also resets both restart flags.
        RequiresNewInstance = False
        RequiresRestart = False
    End Sub

    Public ReadOnly Property Count
        Get
            Return Q.Count
        End Get
    End Property

    Function GetEnumerator() As IEnumerator(Of AppSettingsObject) Implements IEnumerable(Of AppSettingsObject).GetEnumerator
        Return Q.GetEnumerator
    End Function
    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Q.GetEnumerator
    End Function
End Class

Public Class AppSettingsObject
    Public FullKey As String = "" ' the name of the setting when translated to the appsnewinf format 
    Public Section As String = "" ' the section of the appsnewinf file. This is the key separated by periods before the final word.
    ' For example, in "MDC.TemplatesLocation", Section = "MDC" and Key = "TemplatesLocation".
    Public Key As String = "" ' the name of the setting.
    Public Value As String = "" ' the value of the setting.
    Public IsPublic As TriState ' wether to save this setting to user.config rather than local.config. This is not normally used.
    Public ConfigFileIdentifier As String

    Public Sub New()
        ' default constructor
    End Sub
    Public Sub New(ByVal Section As String, ByVal Key As String, ByVal Value As String, Optional ByVal ConfigFileIdentifier As String = "NPS")
        Me.Section = Section
        Me.Key = Key
        ' An empty Section gives a FullKey equal to Key, with no leading period.
        FullKey = IIf(Section.Length > 0, Section + ".", "") & Key
        Me.Value = Value
        Me.ConfigFileIdentifier = ConfigFileIdentifier
    End Sub
End Class


Public Class UndoStateEventArgs
    Inherits EventArgs
    Public CanUndo As Boolean
    Public CanRedo As Boolean
    Public UndoName As String
    Public RedoName As String
    Public Sub New(ByVal CanUndo As Boolean, ByVal CanRedo As Boolean, ByVal UndoName As String, ByVal RedoName As String)
        Me.CanUndo = CanUndo
        Me.CanRedo = CanRedo
        Me.UndoName = UndoName
        Me.RedoName = RedoName
    End Sub
End Class

Public Class MultiUndoStepException
    Inherits Exception

    Public Sub New()
        ' Nothing
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
<Serializable()> Public Class NPSUndoState

    Public Temporary As Boolean ' when true, the data is to be used immediately, and thus should be heald in memory rather than on the disk
    Public Description As String
    Public Target As Integer
    Public TargetUnique As String
    Public Action As NPSUndoAction
    Private _State As Object

    Public Sub New(ByVal Description As String,
                   ByVal Target As Integer,
                   ByVal Action As NPSUndoAction,
                   ByVal State As Object,
                   Optional ByVal Temporary As Boolean = False)

        ' Temporary must be assigned before State, because the State setter reads it to choose
        ' between memory and disk storage.
        Me.Temporary = Temporary
        Me.Description = Description
        Me.Target = Target
        Me.Action = Action
        Me.State = State
    End Sub


    Public Overrides Function ToString() As String
        ' For example, a MultiBegin named Resize shows as "#BEGIN: Resize".
        Return If(Action = NPSUndoAction.MultiBegin, "#BEGIN: ", "") + Description
    End Function


    Public Property State() As Object
        Get
            ' A string starting with IMGD:, IMGF: or LAYR: holds a temp file path after the
            ' five-character prefix. Each read loads the data from that file again rather than
            ' caching it.
            If TypeOf _State Is String AndAlso
                DirectCast(_State, String).Length >= 5 AndAlso
                DirectCast(_State, String).Substring(0, 5) = "IMGD:" Then
                ' this enables interop with the old version of the undo system, while still respecting the Temporary setting
                Return LoadFromFile(DirectCast(_State, String).Substring(5))
            ElseIf TypeOf _State Is String AndAlso
                DirectCast(_State, String).Length >= 5 AndAlso
                DirectCast(_State, String).Substring(0, 5) = "IMGF:" Then
                Dim fbmp As FastBitmap
                Using fs = New IO.FileStream(DirectCast(_State, String).Substring(5), IO.FileMode.Open, IO.FileAccess.Read)
                    fbmp = New FastBitmap(fs)
                End Using
                Return fbmp.ImageData
            ElseIf TypeOf _State Is String AndAlso
                DirectCast(_State, String).Length >= 5 AndAlso
                DirectCast(_State, String).Substring(0, 5) = "LAYR:" Then
                Dim f = DirectCast(_State, String).Substring(5)
                Using fs = New IO.FileStream(f, IO.FileMode.Open)
                    Dim L = New NPSLayer
                    L.Deserialize(fs)
                    L.ResyncImageDataPointer()
                    Return L
                End Using
            ElseIf TypeOf _State Is FastBitmap Then
                ' Kept in memory, it is handed out as a bitmap like the disk-stored kind.
                Return DirectCast(_State, FastBitmap).ImageData
            Else
                Return _State
            End If

        End Get
        Set(ByVal value As Object)

            If TypeOf value Is Drawing.Bitmap Then

                ' Temporary states always stay in memory. Otherwise the UndoStorageRAM setting
                ' decides, and it defaults to disk.
                Dim UseRAM = NPSSettings.ReadSettingBool("General", "UndoStorageRAM", False)
                If Temporary Then UseRAM = True
                If UseRAM Then
                    ' store it in memory
                    _State = New Bitmap(DirectCast(value, Bitmap))
                Else
                    ' store it on the disk
                    Dim f = NPSDir("Temp", False, False) + "undou-" + Guid.NewGuid().ToString()
                    ' Only the exact value "png" selects PNG files; any other value, including the
                    ' default "raw", writes the raw .bitmap format.
                    f &= IIf(NPSSettings.ReadSettingString("General", "UndoStorageFormat", "raw") = "png", ".png", ".bitmap")

                    ' write the data
                    If f.EndsWith(".png") Then
                        DirectCast(value, Image).Save(f)
                    Else
                        SaveImageToFile(DirectCast(value, Bitmap), f, NPSImageFormat.BitmapRaw, False)
                    End If

                    ' store the filepath
                    _State = "IMGD:" + f
                End If
                Return

            ElseIf TypeOf value Is FastBitmap Then

                Dim UseRAM = NPSSettings.ReadSettingBool("General", "UndoStorageRAM", False)
                If Temporary Then UseRAM = True
                If UseRAM Then
                    ' store it in memory
                    _State = New FastBitmap(DirectCast(value, FastBitmap).ImageData)
                Else
                    ' store it on the disk
                    Dim f = NPSDir("Temp", False, False) + "undou-" + Guid.NewGuid().ToString()
                    ' FastBitmap states always use the raw .bitmap format, and UndoStorageFormat
                    ' is not read here.
                    f += ".bitmap"

                    ' write the data
                    Using fs = New IO.FileStream(f, IO.FileMode.Create)
                        ' Written with FastBitmap.Serialize, so it is tagged IMGF: and read back
                        ' through the FastBitmap stream constructor instead of LoadFromFile.
                        DirectCast(value, FastBitmap).Serialize(fs)
                    End Using
                    ' store the filepath
                    _State = "IMGF:" + f
                End If
                Return

            ElseIf TypeOf value Is NPSLayer Then
                ' Temporary layers are copied in memory. Otherwise the layer always goes to disk,
                ' because UndoStorageRAM is not read for layers.
                If Temporary Then
                    _State = New NPSLayer(DirectCast(value, NPSLayer))
                    DirectCast(_State, NPSLayer).UniqueID = DirectCast(_State, NPSLayer).UniqueID
                    Return
                End If
                Dim fs As IO.FileStream
                Dim f = NPSDir("Temp", False, False) + "undou-" + Guid.NewGuid().ToString + ".dat"
                Dim L = DirectCast(value, NPSLayer)
                fs = New FileStream(f, FileMode.Create, FileAccess.Write)
                L.Serialize(fs)
                fs.Flush()
                fs.Close()
                _State = "LAYR:" + f
                Return


            ElseIf TypeOf value Is Dictionary(Of String, String) Then
                ' Make sure we store these immediately! these are typically the tool settings group boxes which may be disposed
                _State = New Dictionary(Of String, String)(DirectCast(value, Dictionary(Of String, String)))


            ElseIf value Is Nothing Then
                ' if we set the settings to nothing, delete and free the old settings

                If TypeOf _State Is FastBitmap Then
                    ' Only in-memory images are disposed here; a file path held in _State is
                    ' dropped without touching the file.
                    DirectCast(_State, FastBitmap).Dispose()
                ElseIf TypeOf _State Is Bitmap Then
                    DirectCast(_State, Bitmap).Dispose()
                End If
                _State = Nothing

            Else
                ' other types of data go there
                _State = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Called by the manager before a state is dropped from its lists. It deletes the file behind
    ''' IMGD:, IMGF: and LAYR: states, disposes an in-memory Bitmap, and always clears _State.
    ''' </summary>
    Public Sub Destroy()
        ' we will be deleting the Temporary file when needed, so lets make sure we do that
        If TypeOf _State Is String Then

            Dim s As String = DirectCast(_State, String)
            If s.Length >= 5 Then
                Dim sType As String, sData As String
                sType = s.Substring(0, 5)
                sData = s.Substring(5)

                If sType = "IMGD:" Or
                    sType = "IMGF:" Or
                    sType = "LAYR:" Then
                    ' In the case of data that is a temporary file, delete the file
                    IO.File.Delete(sData)
                End If

            End If
        ElseIf TypeOf _State Is Bitmap Then
            DirectCast(_State, Bitmap).Dispose()
        End If

        _State = Nothing
    End Sub

    ''' <summary>
    ''' Every action maps to itself except LayerCreate and LayerDelete, and MaskCreate and
    ''' MaskDelete, which swap.
    ''' </summary>
    Public Shared Function GetInverseAction(ByVal Action As NPSUndoAction) As NPSUndoAction

        'this function is used by the Redo System. It returns the Action which reverses the given Action.
        Select Case Action

            Case NPSUndoAction.ImageData
                Return NPSUndoAction.ImageData

            Case NPSUndoAction.LayerLocation
                Return NPSUndoAction.LayerLocation

            Case NPSUndoAction.LayerName
                Return NPSUndoAction.LayerName

            Case NPSUndoAction.LayerVisibility
                Return NPSUndoAction.LayerVisibility

            Case NPSUndoAction.LayerLocked
                Return NPSUndoAction.LayerLocked

            Case NPSUndoAction.LayerOpacity
                Return NPSUndoAction.LayerOpacity

            Case NPSUndoAction.LayerOutline
                Return NPSUndoAction.LayerOutline

            Case NPSUndoAction.LayerBlendingMode
                Return NPSUndoAction.LayerBlendingMode

            Case NPSUndoAction.LayerColorMode
                Return NPSUndoAction.LayerColorMode

            Case NPSUndoAction.LayerCreate
                Return NPSUndoAction.LayerDelete

            Case NPSUndoAction.LayerDelete
                Return NPSUndoAction.LayerCreate

            Case NPSUndoAction.LayerRearrange
                Return NPSUndoAction.LayerRearrange
            Case NPSUndoAction.MaskCreate
                Return NPSUndoAction.MaskDelete
            Case NPSUndoAction.MaskDelete
                Return NPSUndoAction.MaskCreate
            Case NPSUndoAction.MaskEdit
                Return NPSUndoAction.MaskEdit
            Case NPSUndoAction.MaskVisibility
                Return NPSUndoAction.MaskVisibility

            Case NPSUndoAction.LayerTransparencyMode
                Return NPSUndoAction.LayerTransparencyMode

            Case NPSUndoAction.LayerPalette
                Return NPSUndoAction.LayerPalette

            Case NPSUndoAction.LayerAnimationFrameDelay
                Return NPSUndoAction.LayerAnimationFrameDelay

            Case NPSUndoAction.LayerAnimationFrameDisposal
                Return NPSUndoAction.LayerAnimationFrameDisposal

            Case NPSUndoAction.DocumentFrameMode
                Return NPSUndoAction.DocumentFrameMode

            Case NPSUndoAction.DocumentEnableAnimation
                Return NPSUndoAction.DocumentEnableAnimation

            Case NPSUndoAction.DocumentAnimationLoopCount
                Return NPSUndoAction.DocumentAnimationLoopCount

            Case NPSUndoAction.DocumentGlobalColorMode
                Return NPSUndoAction.DocumentGlobalColorMode
            Case NPSUndoAction.DocumentMetadata
                Return NPSUndoAction.DocumentMetadata

            Case NPSUndoAction.Multi
                Return NPSUndoAction.Multi
            Case NPSUndoAction.MultiBegin
                Return NPSUndoAction.MultiBegin
            Case NPSUndoAction.MultiEnd
                Return NPSUndoAction.MultiEnd

            Case Else
                ' handle invalid Action value (shouldn't happen!)
                Stop
                Return NPSUndoAction.Nop
        End Select
    End Function

    Public Shared Function ActionModifiesLayerList(ByVal Action As NPSUndoAction) As Boolean
        Select Case Action
            Case NPSUndoAction.LayerCreate, NPSUndoAction.LayerDelete, NPSUndoAction.LayerRearrange
                Return True

            Case Else
                Return False
        End Select
    End Function


End Class

''' <summary>
''' Holds at most one undo state per Target and Action pair.
''' </summary>
Public Class NPSUndoStateList
    Inherits Dictionary(Of NPSUndoStateList.NPSUndoStateIdentifier, NPSUndoState)
    ' This class will act like a Dictionary (Of Integer, NPSUndoState), and can be addressed in this way, by the Target.
    ' However, it allows for advanced functionality within other contexts (e.g. MultiUndo).
    '
    ' You may address this class using a Target Index and an Action Index
    ' For example:
    '   <NPSImageView>.ActiveDocument.Layers(Target).UndoStateList(UndoTarget, Action)
    ' This will return a regular State and follow the regular usage of the Dictionary.

    Public Class NPSUndoStateIdentifier

        Public Sub New(ByVal Target As Integer, ByVal Action As NPSUndoAction, ByVal UniqueTarget As String)
            Me.Target = Target
            Me.Action = Action
            Me.UniqueTarget = UniqueTarget
        End Sub
        Private Target As Integer
        Private UniqueTarget As String
        Private Action As NPSUndoAction

        ' This class just won't want to be a Dictionary key unless it has these methods
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is NPSUndoStateIdentifier Then
                With DirectCast(obj, NPSUndoStateIdentifier)
                    If Me.Target = .Target AndAlso Me.Action = .Action Then Return True
                End With
            End If
            Return False
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' Built from the same two fields Equals compares, so equal identifiers always hash
            ' alike.
            Return Target.GetHashCode Xor Action.GetHashCode
        End Function
    End Class
    
    ' Stop normal addressing behavior by extension for this class only, returning only a direct value from the dictionary
    Default Public Overloads Property Item(ByVal Target As Integer, ByVal Action As NPSUndoAction) As Object
        Get
            ' A missing entry reads as Nothing instead of throwing KeyNotFoundException.
            Dim searchIdentifier As New NPSUndoStateIdentifier(Target, Action, "")
            If Me.ContainsKey(searchIdentifier) Then
                Return MyBase.Item(searchIdentifier)
            Else
                Return Nothing
            End If
            
        End Get
        Set(value As Object)
            Dim searchIdentifier As New NPSUndoStateIdentifier(Target, Action, "")
            ' Assigning Nothing removes the entry, so Nothing is never stored as a value.
            If value Is Nothing Then
                Me.Remove(searchIdentifier)
            Else
                MyBase.Item(searchIdentifier) = value
            End If
        End Set
    End Property

    Default Public Overloads Property Item(ByVal UniqueTarget As String, ByVal Action As NPSUndoAction) As Object
        Get
            ' Every string key is looked up under Target -3, and equality ignores the string. This
            ' therefore reaches the same entry as Item(-3, Action), whatever UniqueTarget is
            ' passed.
            Dim searchIdentifier As New NPSUndoStateIdentifier(-3, Action, UniqueTarget)
            If Me.ContainsKey(searchIdentifier) Then
                Return MyBase.Item(searchIdentifier)
            Else
                Return Nothing
            End If

        End Get
        Set(value As Object)
            Dim searchIdentifier As New NPSUndoStateIdentifier(-3, Action, UniqueTarget)
            If value Is Nothing Then
                Me.Remove(searchIdentifier)
            Else
                MyBase.Item(searchIdentifier) = value
            End If
        End Set
    End Property
    Public Sub New()
        MyBase.New()
    End Sub

End Class

''' <summary>
''' Keeps a linear undo list, with Position (CurUndoStep - SkippedUndoSteps) marking how many
''' entries lie behind the present, plus a separate list of redo states.
''' </summary>
<Serializable()> Public Class NPSUndoManager2
    Implements IDisposable

    Public Const UNDO_TARGET_INVALID = -1
    Public Const UNDO_TARGET_ACTIVE_LAYER = -2
    ''' <summary>
    ''' Matches the Target that the string-keyed NPSUndoStateList indexer uses.
    ''' </summary>
    Public Const UNDO_TARGET_DOCUMENT = -3
    Private UndoHistory As New List(Of NPSUndoState)
    Private RedoHistory As New List(Of NPSUndoState)
    Private CurUndoStep As Integer
    Private SkippedUndoSteps As Integer
    Private InstanceID As String
    <NonSerialized()> Private AutosaveStream As FileStream
    Public BlockUndo As Boolean
    Public NoMulti As Boolean
    Public Sub New(ByVal InstanceID As String)
        Me.InstanceID = InstanceID
        If Not InstanceID = "" Then
            ' FileMode.Create truncates a file left by an earlier instance with the same ID, and
            ' an empty ID opens no file.
            AutosaveStream = New FileStream(NPSDir("Temp", False, False) + Me.InstanceID + ".manager", FileMode.Create)
        End If
    End Sub

    ' This class should handle the following 4 events
    ' 1. SetState: A new Board State is defined to be stored in the Undo or Redo history
    ' 2. Undo: The user wants to step to the last state. The value at Position is updated to reflect the board state of the new position
    ' Previous and subsequent states are stored in the Redo list
    ' 3. Redo: The user wants to step ahead to a future state. The latest state is redefined, but this time the following states are saved

    ' The step to which the layer board corresponds is tracked by CurUndoStep.
    ' If it is at the beginning of the board, it is 0
    ' If it is at the end of the board, it is UndoHistory.Count - 1
    ' If it is in the middle, it may go down
    ' When SetState is called, the RedoHistory list is cleared

    Public ReadOnly Property CanUndo() As Boolean
        Get
            ' Position must be above 0, because entry Position - 1 is the one an undo restores.
            Return (CurUndoStep - SkippedUndoSteps) > 0
        End Get
    End Property
    Public ReadOnly Property CanRedo() As Boolean
        Get
            ' True while Position is before the end of UndoHistory. RedoHistory is not consulted,
            ' so Redo can still return Nothing.
            Return (CurUndoStep - SkippedUndoSteps) < UndoHistory.Count - 0
        End Get
    End Property
    Public ReadOnly Property UndoName() As String
        Get
            ' Return the name of the Undo that will be restored

            Try
                If CurUndoStep - SkippedUndoSteps <= 0 Then Return ""

                If (CurUndoStep - SkippedUndoSteps) > (UndoHistory.Count - 0) Then
                    Return ""
                End If

                ' The step to undo sits just before Position; for example, Position 3 names
                ' UndoHistory(2).
                Dim T = UndoHistory(CurUndoStep - SkippedUndoSteps - 1)

                If T.Action = NPSUndoAction.MultiEnd Then
                    ' This is the end of a multi-action. We need to find the MultiBegin action and use the name from that.
                    T = UndoHistory(GetStartBookendIndex(CurUndoStep - SkippedUndoSteps - 1))
                    Return T.Description
                End If

                Return T.Description
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    Public ReadOnly Property RedoName() As String
        Get
            ' Return the name of the Undo that will be undone
            ' Why is this "Get Undo State name?" Because a Redo advances the Undo to point to the new, redone state.
            Try
                If CurUndoStep - SkippedUndoSteps + 0 < 0 Then Return ""

                If (CurUndoStep - SkippedUndoSteps + 0) > (UndoHistory.Count - 1) Then
                    Return ""
                Else
                    ' Redo names the entry at Position itself, the one a redo moves past.
                    Return UndoHistory(CurUndoStep - SkippedUndoSteps + 0).Description
                End If
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Function GetStateActionName(ByVal StateIndex As Integer) As String
        If StateIndex - SkippedUndoSteps < 0 Or StateIndex - SkippedUndoSteps > UndoHistory.Count - 1 Then Return ""
        Return UndoHistory(StateIndex - SkippedUndoSteps + 0).Description

    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return UndoHistory.Count
        End Get
    End Property
    Public ReadOnly Property Position() As Integer
        Get
            Return CurUndoStep - SkippedUndoSteps
        End Get
    End Property
    Public ReadOnly Property CurrentUndoState As NPSUndoState
        Get
            Dim T = CurUndoStep - SkippedUndoSteps
            If T >= 0 And T < UndoHistory.Count Then
                Return UndoHistory(CurUndoStep - SkippedUndoSteps)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Walks back from EndBookendIndex, and a MultiBegin at EndBookendIndex itself is returned
    ''' unchanged. With no MultiBegin at or before it, the index goes negative and the list throws
    ''' ArgumentOutOfRangeException, which UndoName catches.
    ''' </summary>
    Public Function GetStartBookendIndex(EndBookendIndex As Integer) As Integer
        ' When given the index of a MultiEnd action, this function returns the index of it's
        ' corresponding MultiBegin action.

        Dim Offset As Integer = 0
        Dim UndoStateCheck As NPSUndoState
        Do
            UndoStateCheck = UndoHistory(EndBookendIndex - Offset)
            Offset += 1
        Loop Until UndoStateCheck.Action = NPSUndoAction.MultiBegin

        ' If we loop one too many times, that means we went past the beginning of the list.
        Return EndBookendIndex - Offset + 1
    End Function

    Public ReadOnly Property CurrentRedoState() As NPSUndoState
        Get
            Return FindNearestRedoState()
        End Get
    End Property

    Private Function FindNearestRedoState() As NPSUndoState
        Dim TempUndoState As NPSUndoState
        TempUndoState = Me.CurrentUndoState
        Dim RedoStep As NPSUndoState = Nothing
        ' Redo states are indexed from the end of the undo list. For example, Count 5 and
        ' CurUndoStep 3 with nothing skipped gives RedoHistory(1); an index out of range gives
        ' Nothing.
        Dim RedoIndex As Integer = UndoHistory.Count - CurUndoStep - SkippedUndoSteps - 1
        Return If(RedoIndex >= 0 And RedoIndex < RedoHistory.Count, RedoHistory(RedoIndex), Nothing)
    End Function

    Public Overloads Sub SetState(State As NPSUndoState)
        If Not State.Temporary Then
            Throw New ArgumentException("Only temporary NPSUndoState objects can be committed with SetState")
        End If
        ' Reading State loads any file-backed data, and the new NPSUndoState is built
        ' non-temporary. The value is therefore stored again under the RAM or disk settings.
        SetState(Of Object)(State.Description, State.Target, State.Action, State.State)
    End Sub
    Public Overloads Sub SetState(Of T)(ByVal Description As String, ByVal Target As Integer, ByVal UndoAction As NPSUndoAction, ByVal State As T)
        ' Append a new state to the undo history.
        Dim NewState = New NPSUndoState(Description, Target, UndoAction, State)

        ' The position is behind the end. For example, with Count 5 and CurUndoStep 3, entries 4
        ' and 3 are destroyed and all redo states are destroyed. The new state then lands at index
        ' 3 and CurUndoStep becomes 4. Redo states are kept when the position is already at the
        ' end.
        If CurUndoStep <= UndoHistory.Count - 1 Then
            ' There are Undos beyond present, and should be cleared

            ' Clear Undos after Present
            Do While CurUndoStep <= UndoHistory.Count - 1
                ' Removing from the end avoids shifting, and Destroy runs first so the backing
                ' temp file goes with the entry.
                UndoHistory(UndoHistory.Count - 1).Destroy()
                UndoHistory.RemoveAt(UndoHistory.Count - 1)
            Loop

            ' Clear Redo history
            Do While RedoHistory.Count > 0
                RedoHistory(0).Destroy()
                RedoHistory.RemoveAt(0)
            Loop
        End If

        ' After this, CurUndoStep equals UndoHistory.Count, so the newest entry sits at index
        ' CurUndoStep - 1.
        CurUndoStep += 1

        ' New Undo! WHOOO 

        UndoHistory.Add(NewState)
    End Sub

    ''' <summary>
    ''' Sets an artificial state into the history. Artificial states differ from real states in that they do not trigger undo updates.
    ''' </summary>
    ''' <typeparam name="T">The type of the state (similar to real states)</typeparam>
    ''' <param name="Target">The target of the state (similar to real states)</param>
    ''' <param name="UndoAction">The type of action (similar to real states)</param>
    ''' <param name="State">The state value (similar to real states)</param>
    Public Sub SetRedoState(Of T)(ByVal Target As Integer, ByVal UndoAction As NPSUndoAction, ByVal State As T)
        ' Redo entries carry the fixed description "#REDO" and are appended, so
        ' FindNearestRedoState finds them by position from the end.
        Dim NewState = New NPSUndoState("#REDO", Target, UndoAction, State)
        RedoHistory.Add(NewState)
    End Sub

    Public Function NeedsRedoState(ByVal Target As Integer, ByVal UndoAction As NPSUndoAction) As Boolean

        ' Always True, whatever Target and Action are passed.
        Return True


    End Function

    Public Sub Clear()
        ' This function clears the undo buffer.
        Dim UndoState As NPSUndoState
        ' The count is read once and index 0 is removed on each pass, so every entry is destroyed
        ' and removed.
        For I = 0 To UndoHistory.Count - 1
            UndoState = UndoHistory(0)
            UndoState.Destroy()
            UndoHistory.Remove(UndoState)
        Next

        ' clear redo history
        For I = 0 To RedoHistory.Count - 1
            UndoState = RedoHistory(0)
            UndoState.Destroy()
            RedoHistory.Remove(UndoState)
        Next
        ' Both counters return to 0, so CanUndo and CanRedo become False.
        CurUndoStep = 0
        SkippedUndoSteps = 0
    End Sub
    Public Sub Rewind()

        ' Only the step moves and no history is destroyed; Position becomes 1 - SkippedUndoSteps.
        CurUndoStep = 1


    End Sub
    Public Function GetStateAt(index As Integer) As NPSUndoState
        ' The index is raw and is not shifted by SkippedUndoSteps.
        If index >= 0 And index < UndoHistory.Count Then
            Return UndoHistory(index)
        Else
            Return Nothing
        End If

    End Function


    Public Function Undo() As NPSUndoState
        ' return the state being restored
        CurUndoStep -= 1
        Return CurrentUndoState

    End Function

    Public Function Redo() As NPSUndoState

        ' Make sure there is a Redo state that we can restore
        Dim RedoStateToAdvanceTo As NPSUndoState = Me.CurrentRedoState
        If RedoStateToAdvanceTo Is Nothing Then Return Nothing

        ' The state leaves RedoHistory here, so Clear and SetState no longer destroy it.
        RedoHistory.Remove(RedoStateToAdvanceTo)
        ' return the state being restored
        CurUndoStep += 1
        Return RedoStateToAdvanceTo


    End Function

    Function DumpDebugInfo() As String
        Dim SB As New Text.StringBuilder()
        For Each state In UndoHistory
            SB.AppendLine(GetUndoDebugDesc(state))
            SB.AppendLine()
        Next
        SB.AppendLine("<< C U R R E N T >>")
        SB.AppendLine()
        For Each state In RedoHistory
            SB.AppendLine(GetUndoDebugDesc(state))
            SB.AppendLine()
        Next

        Return SB.ToString
    End Function

    Private Function GetUndoDebugDesc(state As NPSUndoState) As String

        If state Is Nothing Then Return "<NULL>"

        Dim Ret As String
        If state.Action = NPSUndoAction.MultiBegin Then
            Ret += ">>MULTI BEGIN>>" + vbNewLine
        ElseIf state.Action = NPSUndoAction.MultiEnd Then
            Ret += "<<MULTI END<< " + vbNewLine
        End If

        Ret += state.Action.ToString + ": """ + state.Description + """, " +
            " target=" & state.Target & ", value="
        ' Reading State may load a file, so a missing or unreadable file prints <ERROR> instead of
        ' stopping the dump.
        Try
            If state.State Is Nothing Then
                Ret += "<NULL>"
            Else
                Ret += state.State.ToString
            End If
        Catch ex As Exception
            Ret += "<ERROR>"
        End Try

        Return Ret
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If AutosaveStream IsNot Nothing Then
                    AutosaveStream.Close()
                    AutosaveStream.Dispose()
                End If
                IO.File.Delete(NPSDir("Temp", False, False) + Me.InstanceID + ".manager")
            End If
        End If
        ' Set on every call, so the stream and the .manager file are handled only once.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
