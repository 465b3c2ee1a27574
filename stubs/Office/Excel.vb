' Stand-in for the Excel application object of Microsoft.Office.Interop.Excel, which Office
' installs on Windows. The host that runs it sets the selected range.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Property ActiveWindow As New Window
    End Class

    Public Class Window
        Public Property RangeSelection As New Range
    End Class

    Public Class Range
        ' The number of cells in the range
        Public Property Count As Integer = 1
        ' The displayed text of the range
        Public Property Text As Object = ""

        ' Excel gives the cells of a range as a range. Here the range stands for its own cells.
        Public ReadOnly Property Cells() As Range
            Get
                Return Me
            End Get
        End Property
    End Class

End Namespace
