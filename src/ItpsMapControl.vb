''' <summary>
''' The map-control interface that a host program calls; JalneRo implements it.
''' </summary>
Public Interface ItpsMapControl
    ''' <summary>
    ''' A rectangle in map coordinates given by its minimum and maximum corners, compared by value
    ''' in the tests.
    ''' </summary>
    Structure Extents
        Public xMin As Double
        Public yMin As Double
        Public xMax As Double
        Public yMax As Double
    End Structure
    Function search(ByVal sLayer As String, ByVal sField As String, ByVal sSearch As String, ByVal bPanToFirstResult As Boolean) As String()
    Function getLayerFilterList() As String
    ''' <summary>
    ''' Counts entities inside or touching the window across the layers named in the list.
    ''' </summary>
    Function getNumEntities(ByVal window As Extents, ByVal sLayerlist() As String) As Integer
    Function getCurrentExtents() As Extents
    Function getFullExtents() As Extents
    Sub addLayerFromFile(ByVal sFile As String)
    Sub deleteLayer(ByVal index As Integer)
    Function getLayerName(ByVal index As Integer) As String
    Function layerCount() As Integer
    ''' <summary>
    ''' Uses the same layer positions as getLayerName and deleteLayer.
    ''' </summary>
    Property layerVisibility(ByVal index As Integer) As Boolean
    Sub showHelpInfo()
End Interface
