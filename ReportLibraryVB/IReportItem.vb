' Printable report element that draws at a position and returns the height it consumed.
Imports System.Drawing.Printing
Imports System.Drawing

Public Interface IReportItem
    Inherits IDisposable
    Overloads Function Print(ByVal ev As PrintPageEventArgs, ByVal x As Single, ByVal y As Single, ByVal font As Font) As Single
End Interface
