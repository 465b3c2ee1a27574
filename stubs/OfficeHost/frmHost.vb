''' <summary>
''' Stand-in for the window of an Office application. The text box stands for the open document,
''' book, presentation or mail, and its selected text is the application's selection. The add-in
''' is loaded as Office loads it, and its ribbon XML is built into plain controls whose callbacks
''' are called by name.
''' </summary>
Public Class frmHost
    Implements IRibbonUI

    Private ReadOnly hostName As String
    Private ribbonId As String
    Private officeApp As Object
    Private addIn As Extensibility.IDTExtensibility2
    Private custom As System.Array = New Object() {}
    ' The combo boxes by control id, each with the name of its getText callback in its Tag
    Private ReadOnly combos As New Dictionary(Of String, ComboBox)
    ' True while the host itself sets a combo box text, so that onChange is not called for it
    Private askingText As Boolean = False

    Public Sub New(ByVal hostName As String, ByVal ribbonId As String)
        InitializeComponent()
        Me.hostName = hostName
        Me.ribbonId = ribbonId
        Me.Text = hostName & " (Office host)"
    End Sub

    Private Sub frmHost_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case hostName
            Case "Excel"
                officeApp = New Excel.Application()
                If ribbonId Is Nothing Then ribbonId = "Microsoft.Excel.Workbook"
            Case "PowerPoint"
                officeApp = New PowerPoint.Application()
                If ribbonId Is Nothing Then ribbonId = "Microsoft.PowerPoint.Presentation"
            Case "Outlook"
                Dim mail As New Outlook.MailItem()
                mail.GetInspector = New Outlook.Inspector() With {.CurrentItem = mail}
                officeApp = New Outlook.Application() With {.Inspector = mail.GetInspector}
                If ribbonId Is Nothing Then ribbonId = "Microsoft.Outlook.Mail.Read"
            Case Else
                officeApp = New Word.Application()
                If ribbonId Is Nothing Then ribbonId = "Microsoft.Word.Document"
        End Select
        ' Windows holds the running application in its running-object table
        Marshal.RegisterActiveObject(hostName & ".Application", officeApp)

        ' Office creates the add-in from the ProgId in the registry
        addIn = CreateObject("ixvoMex.Connect")
        addIn.OnConnection(officeApp, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        addIn.OnStartupComplete(custom)

        Dim customUI As XElement = XElement.Parse(DirectCast(addIn, IRibbonExtensibility).GetCustomUI(ribbonId))
        AddControls(customUI)
        If customUI.@onLoad IsNot Nothing Then Callback(customUI.@onLoad, Me)
    End Sub

    ' Builds each control of the ribbon XML under parent
    Private Sub AddControls(ByVal parent As XElement)
        For Each element As XElement In parent.Elements()
            Dim id As String = element.@id
            Dim name As String = element.@label
            Select Case element.Name.LocalName
                Case "tab", "group"
                    Dim caption As New Label() With {.AutoSize = True, .Text = If(name, element.@idMso) & ":"}
                    caption.Font = New Drawing.Font(caption.Font, Drawing.FontStyle.Bold)
                    pnlRibbon.Controls.Add(caption)
                    If element.Name.LocalName = "tab" Then pnlRibbon.SetFlowBreak(caption, True)
                    AddControls(element)
                    pnlRibbon.SetFlowBreak(pnlRibbon.Controls(pnlRibbon.Controls.Count - 1), True)
                Case "button"
                    Dim button As New Button() With {.AutoSize = True, .Text = name}
                    Dim onAction As String = element.@onAction
                    AddHandler button.Click, Sub() Callback(onAction, New RibbonControl(id))
                    pnlRibbon.Controls.Add(button)
                Case "comboBox"
                    Dim combo As New ComboBox() With {.Tag = element.@getText}
                    For Each item As XElement In element.Elements()
                        combo.Items.Add(item.@label)
                    Next
                    Dim onChange As String = element.@onChange
                    AddHandler combo.TextChanged, Sub()
                                                      If Not askingText Then Callback(onChange, New RibbonControl(id), combo.Text)
                                                  End Sub
                    pnlRibbon.Controls.Add(New Label() With {.AutoSize = True, .Text = name})
                    pnlRibbon.Controls.Add(combo)
                    combos(id) = combo
                    InvalidateControl(id)
                Case "editBox"
                    Dim box As New TextBox()
                    Dim onChange As String = element.@onChange
                    AddHandler box.TextChanged, Sub() Callback(onChange, New RibbonControl(id), box.Text)
                    pnlRibbon.Controls.Add(New Label() With {.AutoSize = True, .Text = name})
                    pnlRibbon.Controls.Add(box)
                Case "checkBox"
                    Dim check As New CheckBox() With {.AutoSize = True, .Text = name}
                    Dim onAction As String = element.@onAction
                    AddHandler check.CheckedChanged, Sub() Callback(onAction, New RibbonControl(id), check.Checked)
                    pnlRibbon.Controls.Add(check)
                Case "labelControl"
                    pnlRibbon.Controls.Add(New Label() With {.AutoSize = True, .Text = name})
                Case Else
                    AddControls(element)
            End Select
        Next
    End Sub

    ' Office asks the control's getText again
    Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
        Dim combo As ComboBox = Nothing
        If combos.TryGetValue(ControlID, combo) AndAlso combo.Tag IsNot Nothing Then
            askingText = True
            combo.Text = Callback(combo.Tag, New RibbonControl(ControlID))
            askingText = False
        End If
    End Sub

    ' Calls the add-in's callback by name, as Office does. An exception is written to the console
    ' and the host goes on.
    Private Function Callback(ByVal name As String, ByVal ParamArray args() As Object) As Object
        If name Is Nothing Then Return Nothing
        ReadSelection()
        Try
            Return CallByName(addIn, name, CallType.Method, args)
        Catch ex As Exception
            Console.WriteLine(name & ": " & ex.ToString())
            Return Nothing
        End Try
    End Function

    ' Hands the text selected in the window to the application as its selection
    Private Sub ReadSelection()
        Dim selected As String = txtDocument.SelectedText
        Select Case hostName
            Case "Word"
                officeApp.Selection.Text = selected
            Case "Excel"
                ' One cell a line: the range spans the lines that the selection touches
                Dim lines() As String = Split(txtDocument.Text.Replace(vbCrLf, vbLf), vbLf)
                Dim firstLine As Integer = Split(Microsoft.VisualBasic.Left(txtDocument.Text, txtDocument.SelectionStart).Replace(vbCrLf, vbLf), vbLf).Length - 1
                officeApp.ActiveWindow.RangeSelection.Count = Split(selected.Replace(vbCrLf, vbLf), vbLf).Length
                officeApp.ActiveWindow.RangeSelection.Text = lines(firstLine)
            Case "PowerPoint"
                officeApp.ActiveWindow.Selection.Type = If(selected = "", PowerPoint.PpSelectionType.ppSelectionNone, PowerPoint.PpSelectionType.ppSelectionText)
                officeApp.ActiveWindow.Selection.TextRange.Text = selected
            Case "Outlook"
                officeApp.Inspector.HTMLEditor.Selection.Text = selected
        End Select
    End Sub

    Private Sub frmHost_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        addIn.OnBeginShutdown(custom)
        addIn.OnDisconnection(Extensibility.ext_DisconnectMode.ext_dm_HostShutdown, custom)
    End Sub

End Class
