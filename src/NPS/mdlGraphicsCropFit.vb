''' <summary>
''' Decides which crop and fit operations a user may choose and what each one is called. A caller
''' first gets the allowed targets from GetAllowedCropFitTarget, then the sources valid for the
''' chosen target from GetAvailableCropFitActions, and then a label for that pair from
''' GetCropFitFullActionDisplayName. That label falls back to joining the separate target and source
''' names. ActionWillPlaceSelection classifies a pair by its target and source. No state is kept, so
''' every result depends only on the arguments passed in.
''' </summary>
Public Module mdlGraphicsCropFit
    Public Enum CropFitTarget
        Selection
        ActiveLayer
        AllLayers
        Canvas
    End Enum
    Public Enum CropFitSource
        SelectionBounds
        Content
        CanvasBoundsCropOnly
        CanvasBoundsFit
        AllLayerContent
        AllLayerBounds
    End Enum
    ''' <summary>
    ''' Verb adds "Fit " for the layer and canvas targets but "Crop " for Selection. Any value
    ''' outside the enum gets an empty string.
    ''' </summary>
    Public Function GetCropFitTargetDisplayName(Target As CropFitTarget, Verb As Boolean) As String
        Select Case Target
            Case CropFitTarget.ActiveLayer
                Return If(Verb, "Fit ", "") & "Active Layer"
            Case CropFitTarget.AllLayers
                Return If(Verb, "Fit ", "") & "All Layers"
            Case CropFitTarget.Canvas
                Return If(Verb, "Fit ", "") & "Canvas"
            Case CropFitTarget.Selection
                Return If(Verb, "Crop ", "") & "Selection"
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Each phrase begins with "to" so it reads after a target name. For example, Canvas plus
    ''' AllLayerBounds becomes "Fit Canvas to All Layers' Bounds" through the fallback in
    ''' GetCropFitFullActionDisplayName.
    ''' </summary>
    Public Function GetCropFitSourceDisplayName(Source As CropFitSource) As String
        Select Case Source
            Case CropFitSource.SelectionBounds
                Return "to Selection"
            Case CropFitSource.Content
                Return "to Content"
            Case CropFitSource.CanvasBoundsCropOnly
                Return "to Canvas Bounds (Crop)"
            Case CropFitSource.CanvasBoundsFit
                Return "to Canvas Bounds (Fit)"
            Case CropFitSource.AllLayerContent
                Return "to All Layers' Content"
            Case CropFitSource.AllLayerBounds
                Return "to All Layers' Bounds"
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' SingleLayer changes only the wording of the Canvas plus SelectionBounds label.
    ''' </summary>
    Public Function GetCropFitFullActionDisplayName(Target As CropFitTarget, Source As CropFitSource, Optional SingleLayer As Boolean = False)
        ' The key joins the two enum integers as text, so ActiveLayer (1) with Content (1) gives
        ' "11". Both enums have fewer than ten members, so each pair produces its own two-digit
        ' key.
        Dim T As String = CType(Target, Integer) & CType(Source, Integer)
        If T = CType(CropFitTarget.ActiveLayer, Integer) & CType(CropFitSource.Content, Integer) Then Return "Crop Active Layer to its Content"
        If T = CType(CropFitTarget.ActiveLayer, Integer) & CType(CropFitSource.CanvasBoundsCropOnly, Integer) Then Return "Crop invisible edges of Active Layer"
        If T = CType(CropFitTarget.ActiveLayer, Integer) & CType(CropFitSource.CanvasBoundsFit, Integer) Then Return "Make Active Layer same size as Canvas"
        If T = CType(CropFitTarget.ActiveLayer, Integer) & CType(CropFitSource.SelectionBounds, Integer) Then Return "Crop Active Layer to Selection"
        If T = CType(CropFitTarget.AllLayers, Integer) & CType(CropFitSource.Content, Integer) Then Return "Crop All Layers to their Content"
        If T = CType(CropFitTarget.AllLayers, Integer) & CType(CropFitSource.CanvasBoundsCropOnly, Integer) Then Return "Crop invisible edges of All Layers"
        If T = CType(CropFitTarget.AllLayers, Integer) & CType(CropFitSource.CanvasBoundsFit, Integer) Then Return "Make All Layers same size as Canvas"
        If T = CType(CropFitTarget.AllLayers, Integer) & CType(CropFitSource.SelectionBounds, Integer) Then Return "Crop All Layers to Selection"
        If T = CType(CropFitTarget.Canvas, Integer) & CType(CropFitSource.SelectionBounds, Integer) Then Return If(SingleLayer, "Crop Image to Selection", "Crop Canvas to Selection")
        If T = CType(CropFitTarget.Canvas, Integer) & CType(CropFitSource.Content, Integer) Then Return "Crop Image to Content"
        ' Pairs without a special phrase are built from both names. For example, Selection plus
        ' Content gives "Crop Selection to Content".
        Return GetCropFitTargetDisplayName(Target, True) & " " & GetCropFitSourceDisplayName(Source)
    End Function
    ''' <summary>
    ''' Targets are added in the order ActiveLayer, AllLayers, Canvas, Selection. ActiveLayer needs
    ''' several layers and an active index other than 0. For example, three layers with index 0
    ''' active and no selection give only AllLayers and Canvas.
    ''' </summary>
    Public Function GetAllowedCropFitTarget(SelectionActive As Boolean, ActiveLayerIndex As Integer, LayerCount As Integer) As List(Of CropFitTarget)
        Dim Allowed As New List(Of CropFitTarget)
        If LayerCount > 1 AndAlso ActiveLayerIndex <> 0 Then Allowed.Add(CropFitTarget.ActiveLayer)
        If LayerCount > 1 Then Allowed.Add(CropFitTarget.AllLayers)
        Allowed.Add(CropFitTarget.Canvas)
        If SelectionActive Then Allowed.Add(CropFitTarget.Selection)
        Return Allowed
    End Function
    Public Function GetAvailableCropFitActions(Target As CropFitTarget, SelectionActive As Boolean, ActiveLayerIndex As Integer, LayerCount As Integer) As List(Of CropFitSource)
        Dim Actions As New List(Of CropFitSource)
        Dim isSingle As Boolean = LayerCount = 1
        ' Index 0 counts as the base only when there are several layers. ActiveLayer on the base
        ' still offers SelectionBounds and Content, but not the two canvas-bounds sources.
        Dim isBase As Boolean = LayerCount > 1 And ActiveLayerIndex = 0
        Select Case Target
            Case CropFitTarget.Selection
                Actions.Add(CropFitSource.Content)
            Case CropFitTarget.ActiveLayer
                If SelectionActive Then Actions.Add(CropFitSource.SelectionBounds)
                Actions.Add(CropFitSource.Content)
                If Not isBase Then Actions.Add(CropFitSource.CanvasBoundsCropOnly)
                If Not isBase Then Actions.Add(CropFitSource.CanvasBoundsFit)
            Case CropFitTarget.AllLayers
                Actions.Add(CropFitSource.Content)
                Actions.Add(CropFitSource.CanvasBoundsCropOnly)
                Actions.Add(CropFitSource.CanvasBoundsFit)
            ' A single layer gets Content in place of the two all-layer sources. For example, one
            ' layer with a selection gives SelectionBounds and then Content.
            Case CropFitTarget.Canvas
                If SelectionActive Then Actions.Add(CropFitSource.SelectionBounds)
                If Not isSingle Then Actions.Add(CropFitSource.AllLayerContent)
                If Not isSingle Then Actions.Add(CropFitSource.AllLayerBounds)
                If isSingle Then Actions.Add(CropFitSource.Content)
        End Select
        Return Actions
    End Function
    ''' <summary>
    ''' Returns True for every pair except those whose target is Selection or whose source is
    ''' SelectionBounds.
    ''' </summary>
    Public Function ActionWillPlaceSelection(Target As CropFitTarget, Source As CropFitSource) As Boolean
        Return Target <> CropFitTarget.Selection AndAlso Source <> CropFitSource.SelectionBounds
    End Function
End Module
