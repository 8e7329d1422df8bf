' Adapts the BELLENO map control to the ItpsMapControl interface, so each interface call becomes
' an operation on that control's overlays. Layers are addressed by index into BELLENO.Overlays,
' and the visibility, name and delete members all use that same index. Extents come back from the
' control as strings, which SplitExtent parses into x/y minimum and maximum values while the z
' values are discarded. getFullExtents combines per-dataset boxes into one, and falls back to the
' overlays' entity-list extents when the combined width is very large.
Option Explicit On

Imports System.IO
Imports Brimeto.BELLENO.Controls.BellenoSisControls

Public Class JalneRo
    Implements ItpsMapControl

    Private Enum eDragStatus
        NotDragging
        StartDrag
        Dragging
        Panning
    End Enum
    Private gDragStatus As eDragStatus

    Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Trace.WriteLine("BELLENOCadcorp Initialised")
        ' Runs after InitializeComponent so the level is set once the form's components exist.
        BELLENO.Level = BellenoSisMapControl.SISLevels.LAND

    End Sub
    Function search(ByVal sLayer As String, ByVal sField As String, ByVal sSearch As String, ByVal bPanToFirstResult As Boolean) As String() Implements ItpsMapControl.search
        Return New String() {"Not Implemented"}
    End Function
    Function getLayerFilterList() As String Implements ItpsMapControl.getLayerFilterList
        ' Pairs of description|pattern in the file-dialog filter format: the first entry offers
        ' .swd files, the second offers any file.
        Return "SWD Files|*.swd|All Files|*.*"
    End Function

    '*******************************************************************************************
    'getNumEntities() returns a count of all entities of the given layers within the given window
    '*******************************************************************************************
    Function getNumEntities(ByVal window As ItpsMapControl.Extents, ByVal sLayerlist() As String) As Integer Implements ItpsMapControl.getNumEntities
            Dim nEntities As Integer = 0
            ' The locus spans the window corners, is rebuilt on every call under the same name,
            ' and is applied to each layer below.
            Dim loc As BellenoSisLocus = BELLENO.createRectangleLocus("tmpRectLocus", window.xMin, window.yMin, window.xMax, window.yMax)
            loc.geometryTest = BellenoSisLocus.eGeometryTest.INTEREST
            For Each sLayerName As String In sLayerlist
                ' Null or empty names are skipped. With an empty list the loop adds nothing and 0
                ' is returned.
                If (Not sLayerName Is Nothing) AndAlso sLayerName.Length > 0 Then
                    Dim ovl As BellenoSisOverlay = BELLENO.FindOverlay(sLayerName)
                    ' The overlay is set Active before the locus is applied and stays Active
                    ' afterwards, which changes its status as read by LayerVisibility.
                    ovl.Status = BellenoSisOverlay.OverlayStatus.Active
                    Dim lst As BellenoSisNamedList = ovl.applyLocusIntoList(loc)
                    ' Hits are summed across layers: for ["A", "", "B"] with 3 and 5 hits, the
                    ' result is 8.
                    nEntities = nEntities + lst.size
                End If
            Next
            Return nEntities
    End Function
    Function getCurrentExtents() As ItpsMapControl.Extents Implements ItpsMapControl.getCurrentExtents
        Dim e As New ItpsMapControl.Extents
        Dim oldDz As Double
        ' Both z values are written into oldDz and ignored, so only the x/y box is returned.
        BELLENO.theMapControl.SplitExtent(e.xMin, e.yMin, oldDz, e.xMax, e.yMax, oldDz, BELLENO.theMapControl.GetViewExtent)
        Trace.WriteLine("CurrentExtents1:" + e.xMin.ToString + "," + e.yMin.ToString + "->" + e.xMax.ToString + "," + e.yMax.ToString)
        Return e
    End Function

    Function getFullExtents() As ItpsMapControl.Extents Implements ItpsMapControl.getFullExtents
        Dim nDatasets As Integer = BELLENO.Overlays.Count
        Dim sFullExtents As String
        Dim oldDz As Double
        Dim Extents As New ItpsMapControl.Extents
        ' Loops over dataset indices 0 to Overlays.Count - 1. With no overlays, neither this loop
        ' nor the fallback runs, and Extents is returned as constructed.
        For iDataset As Integer = 0 To nDatasets - 1
            sFullExtents = BELLENO.theMapControl.GetDatasetExtent(iDataset)
            ' The first dataset seeds the box and later ones only widen it: (0,0)-(10,10) then
            ' (5,-2)-(20,8) gives (0,-2)-(20,10).
            If iDataset = 0 Then
                BELLENO.theMapControl.SplitExtent(Extents.xMin, Extents.yMin, oldDz, Extents.xMax, Extents.yMax, oldDz, sFullExtents)
            Else
                Dim ds_Extents As New ItpsMapControl.Extents
                BELLENO.theMapControl.SplitExtent(ds_Extents.xMin, ds_Extents.yMin, oldDz, ds_Extents.xMax, ds_Extents.yMax, oldDz, sFullExtents)
                If ds_Extents.xMin < Extents.xMin Then Extents.xMin = ds_Extents.xMin
                If ds_Extents.xMax > Extents.xMax Then Extents.xMax = ds_Extents.xMax

                If ds_Extents.yMin < Extents.yMin Then Extents.yMin = ds_Extents.yMin
                If ds_Extents.yMax > Extents.yMax Then Extents.yMax = ds_Extents.yMax
            End If
        Next
        Trace.WriteLine("FullExtents1:" + Extents.xMin.ToString + "," + Extents.yMin.ToString + "->" + Extents.xMax.ToString + "," + Extents.yMax.ToString)
        ' Only the x span is tested. When it exceeds 100000, the dataset box is replaced entirely,
        ' because the first pass below overwrites all four values.
        If Extents.xMax - Extents.xMin > 100000 Then
            Dim bFirstPass As Boolean = True
            For Each o As BellenoSisOverlay In BELLENO.Overlays
                Dim l As BellenoSisNamedList = o.createList
                ' Each overlay's entity list reports its own extent string, which is parsed and
                ' merged in the same way as the dataset extents.
                sFullExtents = l.getExtents()
                If bFirstPass Then
                    bFirstPass = False
                    BELLENO.theMapControl.SplitExtent(Extents.xMin, Extents.yMin, oldDz, Extents.xMax, Extents.yMax, oldDz, sFullExtents)
                Else
                    Dim l_Extents As New ItpsMapControl.Extents
                    BELLENO.theMapControl.SplitExtent(l_Extents.xMin, l_Extents.yMin, oldDz, l_Extents.xMax, l_Extents.yMax, oldDz, sFullExtents)
                    If l_Extents.xMin < Extents.xMin Then Extents.xMin = l_Extents.xMin
                    If l_Extents.xMax > Extents.xMax Then Extents.xMax = l_Extents.xMax
                    If l_Extents.yMin < Extents.yMin Then Extents.yMin = l_Extents.yMin
                    If l_Extents.yMax > Extents.yMax Then Extents.yMax = l_Extents.yMax
                End If
            Next
        End If
        Trace.WriteLine("FullExtents2:" + Extents.xMin.ToString + "," + Extents.yMin.ToString + "->" + Extents.xMax.ToString + "," + Extents.yMax.ToString)

        Return Extents
    End Function
    Sub addLayerFromFile(ByVal sFile As String) Implements ItpsMapControl.addLayerFromFile
        ' The extension check ignores case, so ".SWD" also loads. Any other extension is ignored
        ' without error, even though the filter offers All Files.
        If Path.GetExtension(sFile).ToLower = ".swd" Then
            BELLENO.LoadSWD(sFile)
        End If
    End Sub

    Sub deleteLayer(ByVal index As Integer) Implements ItpsMapControl.deleteLayer
        BELLENO.removeOverlay(index)
    End Sub

    Function getLayerName(ByVal index As Integer) As String Implements ItpsMapControl.getLayerName
        Return BELLENO.Overlays(index).Name
    End Function

    Function layerCount() As Integer Implements ItpsMapControl.layerCount
        Return BELLENO.NumberOfOverlays
    End Function
    Property LayerVisibility(ByVal index As Integer) As Boolean Implements ItpsMapControl.layerVisibility
        Get
            ' Any status other than Inactive counts as visible, so both Waiting and Active read as
            ' True.
            Return BELLENO.Overlays(index).Status <> BellenoSisOverlay.OverlayStatus.Inactive
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                ' Showing a layer sets Waiting rather than Active; getNumEntities sets Active
                ' itself when it queries a layer.
                BELLENO.Overlays(index).Status = BellenoSisOverlay.OverlayStatus.Waiting
            Else
                BELLENO.Overlays(index).Status = BellenoSisOverlay.OverlayStatus.Inactive
            End If
        End Set
    End Property

    Sub showHelpInfo() Implements ItpsMapControl.showHelpInfo

    End Sub
    Function getCadcorpMapControl() As BellenoSisMapControl
        ' Hands callers the wrapped control for features the interface does not cover.
        Return BELLENO
    End Function

    Private Sub JalneRo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
    End Sub
    Private Sub JalneRo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
    End Sub
    Private Sub JalneRo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
    End Sub
End Class
