' Stand-in for the ribbon types of Microsoft.Office.Core, which Office installs on Windows.
' Only the members that the add-in and its host use are here.
Namespace Microsoft.Office.Core

    ''' <summary>
    ''' Office asks an add-in that implements this for the XML of each ribbon it shows.
    ''' </summary>
    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

    ''' <summary>
    ''' The ribbon that Office hands to the onLoad callback. InvalidateControl makes Office ask the
    ''' control's callbacks again.
    ''' </summary>
    Public Interface IRibbonUI
        Sub InvalidateControl(ByVal ControlID As String)
    End Interface

    ''' <summary>
    ''' The control that Office hands to each callback.
    ''' </summary>
    Public Interface IRibbonControl
        ReadOnly Property Id() As String
    End Interface

    ''' <summary>
    ''' Office's own object for a control of the ribbon XML, carrying that control's id.
    ''' </summary>
    Public Class RibbonControl
        Implements IRibbonControl

        Private ReadOnly controlId As String

        Public Sub New(ByVal id As String)
            controlId = id
        End Sub

        Public ReadOnly Property Id() As String Implements IRibbonControl.Id
            Get
                Return controlId
            End Get
        End Property
    End Class

End Namespace
