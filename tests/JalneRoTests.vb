Imports System.IO

Public Class JalneRoTests
    ''' <summary>
    ''' Two overlays with two items each; the blank line is skipped by the loader, and the item
    ''' boxes are chosen so that window 0,0,500,500 touches exactly three of them.
    ''' </summary>
    Private Const Sample As String =
        "view 0 0 1000 1000" & vbLf &
        "overlay roads 0 0 2000 2000" & vbLf &
        "item 10 10 20 20" & vbLf &
        "item 500 500 600 600" & vbLf & vbLf &
        "overlay parcels 1000 1000 5000 5000" & vbLf &
        "item 1500 1500 1600 1600" & vbLf &
        "item 90 90 110 110"

    ''' <summary>
    ''' A GUID name gives each call its own temporary file, and the caller picks the extension so
    ''' the file-type check can be tested.
    ''' </summary>
    Private Shared Function Write(ByVal text As String, ByVal extension As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() + extension)
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    Private Shared Function Load(ByVal text As String) As ItpsMapControl
        Dim map As ItpsMapControl = New JalneRo()
        map.addLayerFromFile(Write(text, ".swd"))
        Return map
    End Function

    Private Shared Function Box(ByVal xMin As Double, ByVal yMin As Double, ByVal xMax As Double, ByVal yMax As Double) As ItpsMapControl.Extents
        Return New ItpsMapControl.Extents With {.xMin = xMin, .yMin = yMin, .xMax = xMax, .yMax = yMax}
    End Function

    <Fact>
    Public Sub LoadsSwdFilesInAnyCaseAndIgnoresOthers()
        ' The upper-case .SWD file is loaded and the .txt file adds nothing, so only the two
        ' overlays from one file appear.
        Dim map As ItpsMapControl = New JalneRo()
        map.addLayerFromFile(Write(Sample, ".SWD"))
        map.addLayerFromFile(Write(Sample, ".txt"))
        Assert.Equal(2, map.layerCount())
        Assert.Equal("roads", map.getLayerName(0))
        Assert.Equal("parcels", map.getLayerName(1))
    End Sub

    <Fact>
    Public Sub HidesAndShowsOneLayer()
        Dim map As ItpsMapControl = Load(Sample)
        map.layerVisibility(1) = False
        Assert.False(map.layerVisibility(1))
        Assert.True(map.layerVisibility(0))
        map.layerVisibility(1) = True
        Assert.True(map.layerVisibility(1))
    End Sub

    <Fact>
    Public Sub DeletesLayer()
        Dim map As ItpsMapControl = Load(Sample)
        map.deleteLayer(0)
        Assert.Equal(1, map.layerCount())
        Assert.Equal("parcels", map.getLayerName(0))
    End Sub

    <Fact>
    Public Sub CountsEntitiesTouchingWindowOverListedLayers()
        Dim map As ItpsMapControl = Load(Sample)
        map.layerVisibility(1) = False
        ' Roads items 10..20 and 500..600, which touches at corner 500,500, plus parcels item
        ' 90..110 give 3; Nothing and "" add nothing, and hidden parcels are still counted.
        Assert.Equal(3, map.getNumEntities(Box(0, 0, 500, 500), {"roads", Nothing, "", "parcels"}))
        ' The count leaves layer 1 visible even though it was hidden before the call.
        Assert.True(map.layerVisibility(1))
        ' An empty layer list counts nothing.
        Assert.Equal(0, map.getNumEntities(Box(0, 0, 500, 500), {}))
    End Sub

    <Fact>
    Public Sub CurrentExtentsAreTheView()
        Assert.Equal(Box(0, 0, 1000, 1000), Load(Sample).getCurrentExtents())
    End Sub

    <Fact>
    Public Sub SearchAnswersOneElementAndFilterListPairs()
        Dim map As ItpsMapControl = Load(Sample)
        Assert.Equal({"Not Implemented"}, map.search("roads", "name", "x", False))
        ' The filter list alternates a description with its file pattern.
        Assert.Equal("SWD Files|*.swd|All Files|*.*", map.getLayerFilterList())
    End Sub

    <Fact>
    Public Sub FullExtentsBoxTheDatasetsOrTheirItemsWhenWide()
        ' For Sample the dataset boxes 0..2000 and 1000..5000 combine to 0,0,5000,5000.
        Assert.Equal(Box(0, 0, 5000, 5000), Load(Sample).getFullExtents())
        Dim wide As String = "overlay a 0 0 150000 100" & vbLf & "item 5 5 10 10" & vbLf &
            "overlay b 0 0 10 10" & vbLf & "item 20 1 30 40"
        ' Dataset a spans 150000 in x, so the item boxes are used instead: x from 5 to 30 and y
        ' from 1 to 40.
        Assert.Equal(Box(5, 1, 30, 40), Load(wide).getFullExtents())
    End Sub
End Class
