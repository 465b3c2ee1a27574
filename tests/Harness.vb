''' <summary>
''' What each test needs around the add-in: a working folder of its own, where the settings file
''' lands (":/torreVel/Settings.dat", ../shared/MONO.md), Word running as the host with the add-in
''' connected, message boxes closed and read, the addresses handed to the browser, and the update
''' server reached through the proxy setting.
''' </summary>
Public MustInherit Class AddInTest
    Implements IDisposable

    <Runtime.InteropServices.DllImport("libc")> _
    Private Shared Function symlink(ByVal target As String, ByVal path As String) As Integer
    End Function

    Protected ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "torreVel-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly addIn As New Connect()
    Protected ReadOnly word As New Word.Application()
    Private ReadOnly logStart As Long
    Private server As Net.Sockets.TcpListener
    ' The request line that the update server received
    Protected requested As String

    Protected Sub New()
        IO.Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        If IO.File.Exists(MonoLog()) Then logStart = New IO.FileInfo(MonoLog()).Length
        busy = False
        For Each host As String In {"Word", "Excel", "PowerPoint", "Outlook"}
            Marshal.RegisterActiveObject(host & ".Application", Nothing)
        Next
        Marshal.RegisterActiveObject("Word.Application", word)
        ConnectTo(word)
    End Sub

    ' Connects the add-in to application as Office does at its start
    Protected Sub ConnectTo(ByVal application As Object)
        addIn.OnConnection(application, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, New Object() {})
    End Sub

    Protected Shared Function Control(ByVal id As String) As IRibbonControl
        Return New RibbonControl(id)
    End Function

    ' Runs action while closing each message box that it shows, and gives their texts
    Protected Shared Function Messages(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim boxType As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm")
        Dim textField As Reflection.FieldInfo = boxType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using timer As New Timer() With {.Interval = 10}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType() Is boxType).ToArray()
                                           texts.Add(CStr(textField.GetValue(box)))
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    Protected Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    ' Lays a program that does nothing at the path that each address names under the working
    ' folder. Mono runs it when exactly that address is handed to Process.Start, as a browser
    ' would open it.
    Protected Sub Expect(ByVal ParamArray addresses() As String)
        For Each address As String In addresses
            Dim path As String = folder & "/" & address
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            symlink("/bin/true", path)
        Next
    End Sub

    Private Shared Function MonoLog() As String
        Dim log As String = Environment.GetEnvironmentVariable("MONO_LOG_DEST")
        If log Is Nothing Then Throw New InvalidOperationException("Run the tests as the README says: Mono's process log (MONO_LOG_DEST) tells what was handed to the browser.")
        Return log
    End Function

    ' The addresses handed to Process.Start since the test began, in order. Mono's process log
    ' names each program that it runs or can't find.
    Protected Function Handed() As List(Of String)
        Dim addresses As New List(Of String)
        Using stream As New IO.FileStream(MonoLog(), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            stream.Seek(logStart, IO.SeekOrigin.Begin)
            For Each line As String In New IO.StreamReader(stream).ReadToEnd().Split(ControlChars.Lf)
                If line.Contains("process_create: Couldn't find executable ") Then
                    addresses.Add(line.Substring(line.IndexOf("executable ") + 11))
                ElseIf line.Contains("process_create: Exec prog [" & folder & "/") Then
                    addresses.Add(line.Substring(line.IndexOf(folder) + folder.Length + 1).Replace("] args []", ""))
                End If
            Next
        End Using
        Return addresses
    End Function

    ' The settings as the add-in reads them back from the file
    Protected Shared Function Saved() As Object()
        Dim home, remember, notify, dontShowAM As Boolean
        Dim wiki As String = Nothing, fromLang As String = Nothing, toLang As String = Nothing
        Dim uses As Integer
        getSettings(home, wiki, fromLang, toLang, remember, notify, dontShowAM, uses)
        Return New Object() {home, wiki, fromLang, toLang, remember, notify, dontShowAM, uses}
    End Function

    ' Stands in for the update server, reached through the proxy setting, publishing version to
    ' every request. Nothing gives a server that can't be reached.
    Protected Sub Publish(ByVal version As String)
        server = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        server.Start()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & CType(server.LocalEndpoint, Net.IPEndPoint).Port)
        If version Is Nothing Then
            server.Stop()
            Return
        End If
        Dim listener As Net.Sockets.TcpListener = server
        Dim serve As New Threading.Thread(Sub()
                                              Try
                                                  Do
                                                      Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                                                          Dim reader As New IO.StreamReader(client.GetStream())
                                                          requested = reader.ReadLine()
                                                          Do While reader.ReadLine() <> ""
                                                          Loop
                                                          Dim reply() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & version.Length & vbCrLf & vbCrLf & version)
                                                          client.GetStream().Write(reply, 0, reply.Length)
                                                      End Using
                                                  Loop
                                              Catch ex As Net.Sockets.SocketException
                                              End Try
                                          End Sub)
        serve.IsBackground = True
        serve.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            form.Close()
        Next
        If server IsNot Nothing Then server.Stop()
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        IO.Directory.Delete(folder, True)
    End Sub

End Class

''' <summary>
''' The ribbon as Office hands it to onLoad, noting each control that the add-in invalidates.
''' </summary>
Public Class RibbonRecorder
    Implements IRibbonUI

    Public ReadOnly Invalidated As New List(Of String)

    Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
        Invalidated.Add(ControlID)
    End Sub

End Class
