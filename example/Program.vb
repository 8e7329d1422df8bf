' Example host: shows a Form with a JalneRo docked to fill it, then reads commands from standard
' input, one a line, calls the control through ItpsMapControl and prints the answer, until input ends.
Imports System.Globalization

Module Program
    Sub Main()
        Dim form As New Form With {.Text = "JalneRo"}
        Dim control As New JalneRo With {.Dock = DockStyle.Fill}
        form.Controls.Add(control)
        ' Calls go through the interface rather than the control's own members, so the loop uses
        ' only what ItpsMapControl exposes.
        Dim map As ItpsMapControl = control
        form.Show()
        Dim line As String = Console.ReadLine()
        Do Until line Is Nothing
            ' No Application.Run message loop is running and the thread blocks in
            ' Console.ReadLine, so this lets the form handle pending paint and input messages
            ' between commands.
            Application.DoEvents()
            ' An empty separator array splits on whitespace, and RemoveEmptyEntries drops runs of
            ' spaces, so "  show   1" gives {"show", "1"}.
            Dim w As String() = line.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
            ' A blank line yields no words and falls into the empty case, which does nothing.
            Select Case If(w.Length = 0, "", w(0))
                Case ""
                Case "add"
                    ' The path is the rest of the trimmed line after the three letters of "add",
                    ' so spaces inside it survive: "  add  maps/a b.swd" gives "maps/a b.swd".
                    map.addLayerFromFile(line.Trim().Substring(3).Trim())
                Case "layers"
                    For i As Integer = 0 To map.layerCount() - 1
                        Console.WriteLine("{0} {1} {2}", i, map.getLayerName(i), map.layerVisibility(i))
                    Next
                Case "show", "hide"
                    ' One case serves both words; the comparison gives True for "show" and False
                    ' for "hide".
                    map.layerVisibility(CInt(w(1))) = (w(0) = "show")
                Case "delete"
                    map.deleteLayer(CInt(w(1)))
                Case "count"
                    ' Words one to four are xMin yMin xMax yMax parsed in invariant culture, and
                    ' every word after them is a layer name: "count 0 0 500 500 roads parcels".
                    Dim n As Double() = w.Skip(1).Take(4).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
                    Dim window As New ItpsMapControl.Extents With {.xMin = n(0), .yMin = n(1), .xMax = n(2), .yMax = n(3)}
                    Console.WriteLine(map.getNumEntities(window, w.Skip(5).ToArray()))
                Case "current", "full"
                    Dim e As ItpsMapControl.Extents = If(w(0) = "current", map.getCurrentExtents(), map.getFullExtents())
                    ' Invariant culture keeps dot decimals in the output whatever the machine's
                    ' locale.
                    Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "{0} {1} {2} {3}", e.xMin, e.yMin, e.xMax, e.yMax))
                Case "search"
                    ' Words one to three are the layer, field and search text, and the final
                    ' argument is passed as False.
                    For Each s As String In map.search(w(1), w(2), w(3), False)
                        Console.WriteLine(s)
                    Next
                Case "filter"
                    Console.WriteLine(map.getLayerFilterList())
                Case "help"
                    map.showHelpInfo()
                Case Else
                    Console.WriteLine("unknown command: " + w(0))
            End Select
            ' Console.ReadLine returns Nothing when input ends, which stops the loop.
            line = Console.ReadLine()
        Loop
    End Sub
End Module
