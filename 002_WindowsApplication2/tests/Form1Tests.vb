Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Brimeto.Ssi.NewBrimetoFunctions
Imports WifiCamera
Imports Xunit

'Drives Form1 as the program shows it, against the stand-in camera on a free loopback port.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The constructor deletes and recreates this folder, so every test starts with it empty; the
    ''' file checks below rely on that.
    ''' </summary>
    Private ReadOnly _tempFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "K-matic", "temp")
    Private ReadOnly _preview As String = Path.Combine(_tempFolder, "pelritoPreview.jpg")
    Private ReadOnly _camera As Camera
    Private ReadOnly _messages As New List(Of String)
    ''' <summary>
    ''' WithEvents wires the Tick handler below to whichever timer ShowForm1 assigns here.
    ''' </summary>
    Private WithEvents _boxCloser As Timer
    Private _form As Form1

    Public Sub New()
        If Directory.Exists(_tempFolder) Then Directory.Delete(_tempFolder, True)
        Directory.CreateDirectory(_tempFolder)
        ' Binding to port 0 lets the system pick a free loopback port; the listener is stopped
        ' again so that the camera can bind that same port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        _camera = New Camera(port)
        _camera.Start()
        ' The address is written before any test creates Form1, so the form sees this port and not
        ' the configured one.
        SetCameraAddress("http://127.0.0.1:" & port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is disposed before the form so that no tick looks for message boxes after the
        ' form is gone; the camera stops last.
        If _boxCloser IsNot Nothing Then _boxCloser.Dispose()
        If _form IsNot Nothing Then _form.Dispose()
        _camera.Stop()
    End Sub

    'Mono keeps the app.config it has loaded and cannot refresh it, so the setting is changed in that loaded copy.
    Private Shared Sub SetCameraAddress(ByVal address As String)
        ' Both properties are non-public, so they are reached by reflection: a static one on
        ' ConfigurationManager, then an instance one on the object it returns.
        Dim system As Object = GetType(ConfigurationManager).GetProperty("ConfigurationSystem", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim config As Configuration = system.GetType().GetProperty("Configuration", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(system)
        ' Removing first makes Add store this value alone instead of joining it to an existing
        ' entry.
        config.AppSettings.Settings.Remove("cameraAddress")
        config.AppSettings.Settings.Add("cameraAddress", address)
    End Sub

    Private Function ShowForm1() As Form1
        ' The timer is enabled before the form exists, so a message box raised while the form
        ' loads is closed too; a modal box pumps messages, which lets it tick.
        _boxCloser = New Timer With {.Interval = 100, .Enabled = True}
        _form = New Form1()
        _form.Show()
        ' DoEvents lets the queued Load and paint messages run before the test clicks anything.
        Application.DoEvents()
        Return _form
    End Function

    'Records and closes each message box, so that none waits for a click.
    Private Sub _boxCloser_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _boxCloser.Tick
        ' ToList copies the matches first, because closing a box changes OpenForms while it is
        ' being enumerated.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            _messages.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
            box.Close()
        Next
    End Sub

    Private Shared Sub Click(ByVal form As Form1, ByVal button As String)
        ' PerformClick runs the button's handler on this thread and returns only when the handler
        ' has finished.
        CType(form.Controls(button), Button).PerformClick()
    End Sub

    Private Shared Function Preview(ByVal form As Form1) As PictureBox
        Return CType(form.Controls("picPreview"), PictureBox)
    End Function

    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        ' Polls every 0.05 s for up to 5 s; the final call re-checks, so a condition met right at
        ' the deadline still passes.
        Dim until As DateTime = DateTime.Now.AddSeconds(5)
        Do Until condition() OrElse DateTime.Now > until
            pelritoUtils.pauseForSecs(0.05)
        Loop
        Return condition()
    End Function

    <Fact>
    Public Sub TakePhotoShowsThePicture()
        Dim form = ShowForm1()
        Click(form, "Button1")
        ' A width of 1024 marks a taken photo, while live frames are 640 wide.
        Assert.Equal(1024, Preview(form).Image.Width)
        Assert.True(File.Exists(Path.Combine(_tempFolder, "pict0001.JPG")))
        Assert.Empty(_messages)
    End Sub

    'Also when each frame arrives in pieces of 100 bytes: misread headers would leave few frames that can be shown.
    <Theory>
    <InlineData(Integer.MaxValue)>
    <InlineData(100)>
    Public Sub LiveViewShowsFramesAndStopEndsThem(ByVal piece As Integer)
        Dim form = ShowForm1()
        _camera.LiveViewPiece = piece
        ' The set holds Image references, so ten entries means ten different frames were shown,
        ' not one frame seen ten times.
        Dim frames As New HashSet(Of Image)
        Click(form, "btnLive")
        Assert.True(WaitFor(Function()
                                If Preview(form).Image IsNot Nothing Then frames.Add(Preview(form).Image)
                                Return frames.Count >= 10
                            End Function))
        Assert.Equal(640, Preview(form).Image.Width)
        Click(form, "brnStop")
        ' The first second lets any frame already in flight arrive; the same reference a second
        ' later shows no frame came after Stop.
        pelritoUtils.pauseForSecs(1)
        Dim lastFrame As Image = Preview(form).Image
        pelritoUtils.pauseForSecs(1)
        Assert.Same(lastFrame, Preview(form).Image)
        Assert.Empty(_messages)
    End Sub

    'Without a reply the live view would wait on the stream for ever; Take then answers again.
    <Fact>
    Public Sub LiveViewThatEndsInTheMiddleOfAFrameStops()
        Dim form = ShowForm1()
        ' The camera sends two frames, then ends the stream partway through a frame.
        _camera.LiveViewFrames = 2
        Click(form, "btnLive")
        pelritoUtils.pauseForSecs(2)
        Assert.Equal(640, Preview(form).Image.Width)
        ' A 1024-wide picture afterwards shows that Take still answers once the broken live view
        ' has stopped.
        Click(form, "Button1")
        Assert.Equal(1024, Preview(form).Image.Width)
        Assert.Empty(_messages)
    End Sub

    <Fact>
    Public Sub ZoomReachesTheCamera()
        Dim form = ShowForm1()
        Click(form, "btnZoomIn")
        Click(form, "btnZoomIn")
        Click(form, "btnZoomOut")
        ' Two steps in and one out leave the camera at zoom 1.
        Assert.Equal(1, _camera.Zoom)
    End Sub

    <Fact>
    Public Sub AcceptCopiesThePictureToThePreviewAndCloses()
        Dim form = ShowForm1()
        Click(form, "Button1")
        Click(form, "btnAccept")
        Assert.Equal(File.ReadAllBytes(Path.Combine(_tempFolder, "pict0001.JPG")), File.ReadAllBytes(_preview))
        ' Closing a form that was shown with Show disposes it, so IsDisposed shows that Accept
        ' closed the form.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub LoadDeletesAnOldPreview()
        File.WriteAllText(_preview, "old")
        ShowForm1()
        Assert.False(File.Exists(_preview))
    End Sub

    <Fact>
    Public Sub AcceptWithNoPictureSaysSoAndStaysOpen()
        Dim form = ShowForm1()
        Click(form, "btnAccept")
        Assert.Equal({"Last Image Not Found"}, _messages)
        Assert.False(form.IsDisposed)
        Assert.False(File.Exists(_preview))
    End Sub

    <Fact>
    Public Sub TakeWithNoCameraSaysFailedToTakePhoto()
        Dim form = ShowForm1()
        ' The camera stops only after the form has loaded, so only the Take click meets a missing
        ' camera.
        _camera.Stop()
        Click(form, "Button1")
        Assert.Equal({"Failed To Take Photo"}, _messages)
        Assert.Null(Preview(form).Image)
    End Sub

    'The camera hands out an address it does not serve; an older picture of that name is in the temp folder.
    <Fact>
    Public Sub PictureThatCannotBeRetrievedIsNotShownNorAccepted()
        Dim form = ShowForm1()
        Using old As New Bitmap(10, 10)
            ' This file has the same name as the one the camera offers, so showing or accepting it
            ' would mean the old file was used.
            old.Save(Path.Combine(_tempFolder, "pict0001.JPG"), Imaging.ImageFormat.Jpeg)
        End Using
        _camera.PictureEnding = ".JPG?gone"
        Click(form, "Button1")
        Assert.Null(Preview(form).Image)
        Click(form, "btnAccept")
        ' The messages arrive in order: the retrieve failure from Take, then the one from Accept.
        Assert.StartsWith("Retrieve Failed:", _messages(0))
        Assert.Equal("Last Image Not Found", _messages(1))
        Assert.False(File.Exists(_preview))
    End Sub

    <Fact>
    Public Sub PictureAddressWithoutJPGIsNotFetched()
        Dim form = ShowForm1()
        _camera.PictureEnding = ".jpg"
        Click(form, "Button1")
        Assert.Null(Preview(form).Image)
        ' An empty folder shows that nothing was downloaded for an address ending in lower-case
        ' .jpg.
        Assert.Empty(Directory.GetFiles(_tempFolder))
        Assert.Empty(_messages)
    End Sub
End Class
