' Stand-in for the BELLENO SIS map-control library and the GIS engine under it, which can't be had here:
' only the members that JalneRo calls. It draws nothing. LoadSWD reads the stand-in's own plain-text
' workspace form (see README.md), not the engine's .swd format. A box is {xMin, yMin, xMax, yMax}.
Imports System.Globalization
Imports System.IO

Public Class BellenoSisMapControl
    Inherits UserControl

    Public Enum SISLevels
        LAND
        LAND_SUBSCRIPTION_GEN
    End Enum
    Public Property Level As SISLevels
    Public Property OverlayControl As Control
    Public ReadOnly Property Overlays As New List(Of BellenoSisOverlay)
    Public ReadOnly Property theMapControl As New BellenoSisEngine(Overlays)

    Public ReadOnly Property NumberOfOverlays As Integer
        Get
            Return Overlays.Count
        End Get
    End Property

    Public Function FindOverlay(ByVal name As String) As BellenoSisOverlay
        Return Overlays.Find(Function(o) o.Name = name)
    End Function

    Public Sub removeOverlay(ByVal index As Integer)
        Overlays.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' One statement a line: "view" or "item" and a box, or "overlay NAME" and its dataset box.
    ''' Items belong to the overlay above them.
    ''' </summary>
    Public Sub LoadSWD(ByVal file As String)
        For Each line As String In IO.File.ReadAllLines(file)
            Dim w As String() = line.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
            If w.Length = 0 Then Continue For
            Dim box As Double() = BellenoSisEngine.Numbers(w.Skip(w.Length - 4))
            Select Case w(0)
                Case "view"
                    theMapControl.View = box
                Case "overlay"
                    Overlays.Add(New BellenoSisOverlay With {.Name = w(1), .Extent = box, .Status = BellenoSisOverlay.OverlayStatus.Active})
                Case "item"
                    Overlays(Overlays.Count - 1).Items.Add(box)
                Case Else
                    Throw New InvalidDataException(file + ": " + line)
            End Select
        Next
    End Sub

    Public Function createRectangleLocus(ByVal name As String, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As BellenoSisLocus
        Return New BellenoSisLocus With {.Box = {x1, y1, x2, y2}}
    End Function
End Class

''' <summary>
''' The engine behind the map control. An extent string is "x1,y1,z1,x2,y2,z2", z being 0.
''' </summary>
Public Class BellenoSisEngine
    Friend View As Double() = {0, 0, 0, 0}
    Private ReadOnly Overlays As List(Of BellenoSisOverlay)

    Friend Sub New(ByVal overlays As List(Of BellenoSisOverlay))
        Me.Overlays = overlays
    End Sub

    Public Function GetViewExtent() As String
        Return ExtentString(View)
    End Function

    Public Function GetDatasetExtent(ByVal index As Integer) As String
        Return ExtentString(Overlays(index).Extent)
    End Function

    Public Sub SplitExtent(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByVal extent As String)
        Dim n As Double() = Numbers(extent.Split(","c))
        x1 = n(0) : y1 = n(1) : z1 = n(2) : x2 = n(3) : y2 = n(4) : z2 = n(5)
    End Sub

    Friend Shared Function ExtentString(ByVal box As Double()) As String
        Return String.Format(CultureInfo.InvariantCulture, "{0},{1},0,{2},{3},0", box(0), box(1), box(2), box(3))
    End Function

    Friend Shared Function Numbers(ByVal words As IEnumerable(Of String)) As Double()
        Return words.Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
    End Function
End Class

Public Class BellenoSisOverlay
    Public Enum OverlayStatus
        Inactive
        Waiting
        Active
    End Enum
    Public Property Name As String
    Public Property Status As OverlayStatus
    Friend Extent As Double()
    Friend ReadOnly Items As New List(Of Double())

    ''' <summary>
    ''' The items whose box touches or overlaps the locus rectangle.
    ''' </summary>
    Public Function applyLocusIntoList(ByVal locus As BellenoSisLocus) As BellenoSisNamedList
        Dim r As Double() = locus.Box
        Return New BellenoSisNamedList(Items.Where(Function(b) b(0) <= r(2) AndAlso r(0) <= b(2) AndAlso b(1) <= r(3) AndAlso r(1) <= b(3)))
    End Function

    Public Function createList() As BellenoSisNamedList
        Return New BellenoSisNamedList(Items)
    End Function
End Class

Public Class BellenoSisLocus
    Public Enum eGeometryTest
        INTEREST
    End Enum
    Public Property geometryTest As eGeometryTest
    Friend Box As Double()
End Class

Public Class BellenoSisNamedList
    Private ReadOnly Items As List(Of Double())

    Friend Sub New(ByVal items As IEnumerable(Of Double()))
        Me.Items = items.ToList()
    End Sub

    Public ReadOnly Property size As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Function getExtents() As String
        Return BellenoSisEngine.ExtentString({Items.Min(Function(b) b(0)), Items.Min(Function(b) b(1)), Items.Max(Function(b) b(2)), Items.Max(Function(b) b(3))})
    End Function
End Class
