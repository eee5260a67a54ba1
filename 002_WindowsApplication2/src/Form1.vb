Imports System.Text
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.IO
Imports System.Threading 'for using events to see when complete

Public Class Form1
    ''' <summary>
    ''' Chunk size for network reads in the download loops and the async reader. Byte arrays
    ''' declared with it as the upper bound hold BUFFER_SIZE + 1 elements, but each read asks for
    ''' only BUFFER_SIZE bytes.
    ''' </summary>
    Const BUFFER_SIZE As Integer = 1024
    ''' <summary>
    ''' True while live preview is meant to run. The live-stream loops repeat while it holds,
    ''' TimerContinuous_Tick shows frames only when it is True, and Button1 and btnAccept clear it
    ''' before telling the camera to stop.
    ''' </summary>
    Dim _bLiveView As Boolean = False
    ''' <summary>
    ''' Path of the last image that DisplayPreviewImage showed successfully; btnAccept_Click copies
    ''' this file as the accepted result.
    ''' </summary>
    Dim _sLoadedImage As String = ""
    ''' <summary>
    ''' Endpoint for every JSON command sent by this form: the cameraAddress application setting
    ''' with the camera service path appended. A missing setting concatenates as empty, which leaves
    ''' only the path.
    ''' </summary>
    Dim _sURL As String = System.Configuration.ConfigurationManager.AppSettings("cameraAddress") & "/sony/camera"
    Dim _sLatestLiveFile As String = ""
    ''' <summary>
    ''' Set True to ask the live-stream loops to save and show the next complete frame. They clear
    ''' it after one frame and TimerLive_Tick sets it again, so frames that arrive between ticks are
    ''' read and discarded.
    ''' </summary>
    Dim _bDisplayNext As Boolean
    Dim _bFirstGo As Boolean = True
    ''' <summary>
    ''' True while TakeAndDisplay is taking and fetching a photo.
    ''' </summary>
    Dim _bBusy As Boolean = False
    ''' <summary>
    ''' Live-view stream opened by StartPreviewing and read one frame per TimerContinuous tick; it
    ''' is set to Nothing after a read failure.
    ''' </summary>
    Dim _sr As Stream = Nothing
    ''' <summary>
    ''' Signalled by ReadCallBack when the response stream reaches its end, which releases the wait
    ''' in MainLoop.
    ''' </summary>
    Private Shared allDone As New ManualResetEvent(False)

    ''' <summary>
    ''' Carries what the async callbacks need from one step to the next: the request, its response
    ''' stream, the read buffer and the text gathered so far.
    ''' </summary>
    Public Class RequestState

        ' This class stores the State of the request.
        Public RequestData As StringBuilder
        ''' <summary>
        ''' Receives each chunk from BeginRead and is reused for every read of the same response.
        ''' </summary>
        Public BufferRead() As Byte
        Public Request As HttpWebRequest
        ''' <summary>
        ''' Filled in by RespCallback once the response arrives; ReadCallBack reads from it and
        ''' closes it at the end.
        ''' </summary>
        Public ResponseStream As Stream

        ' Create Decoder for appropriate enconding type.
        Public StreamDecode As Decoder = Encoding.UTF8.GetDecoder()

        Public Sub New()

            BufferRead = New Byte(BUFFER_SIZE) {}
            RequestData = New StringBuilder(String.Empty)
            Request = Nothing
            ResponseStream = Nothing
        End Sub 'New

    End Class ' RequestState

    ''' <summary>
    ''' Issues a GET to sURL asynchronously and blocks the caller until the read chain ends.
    ''' BeginGetResponse hands off to RespCallback, which starts BeginRead, and ReadCallBack keeps
    ''' re-issuing reads until one returns zero bytes, then sets allDone.
    ''' </summary>
    Public Shared Sub MainLoop(ByVal sURL As String)
        Dim uriHandle As New Uri(sURL)
        Dim myRes As IAsyncResult
        Dim myRequest As HttpWebRequest = CType(WebRequest.Create(uriHandle), HttpWebRequest)
        Dim myRequestState As RequestState = New RequestState()

        myRequestState.Request = myRequest
        ' The RequestState passed here comes back as AsyncState in each callback, which is how the
        ' callbacks share the request and the buffer.
        myRes = myRequest.BeginGetResponse(New AsyncCallback(AddressOf RespCallback), myRequestState)

        ' Wait until the ManualResetEvent is set so that the application 
        ' does not exit until after the callback is called. 
        allDone.WaitOne()

    End Sub 'MainLoop

    ''' <summary>
    ''' Second link of the chain: takes the response from the state object and starts the first read
    ''' into BufferRead, passing the same state on to ReadCallBack.
    ''' </summary>
    Public Shared Sub RespCallback(ByVal ar As IAsyncResult)

        ' Get the RequestState object from the async result.
        Dim myRequestState As RequestState = CType(ar.AsyncState, RequestState)

        ' Get the HttpWebRequest from RequestState.
        Dim myWebRequest As HttpWebRequest = myRequestState.Request

        ' Call EndGetResponse, which produces the WebResponse object
        '  that came from the request issued above.
        Dim myWebResponse As HttpWebResponse = CType(myWebRequest.EndGetResponse(ar), HttpWebResponse)

        '  Start reading data from the response stream.
        Dim responseStream As Stream = myWebResponse.GetResponseStream()

        ' Store the response stream in RequestState to read 
        ' the stream asynchronously.
        myRequestState.ResponseStream = responseStream

        '  Pass do the async call back
        Dim asynchronousResult As IAsyncResult = responseStream.BeginRead(myRequestState.BufferRead, 0, BUFFER_SIZE, New AsyncCallback(AddressOf ReadCallBack), myRequestState)


    End Sub 'RespCallback

    Public Shared Sub ReadCallBack(ByVal asyncResult As IAsyncResult)

        Dim myRequestState As RequestState = CType(asyncResult.AsyncState, RequestState)
        Dim responseStream As Stream = myRequestState.ResponseStream
        ' EndRead returns the number of bytes this read delivered; zero means the response body
        ' has ended.
        Dim read As Integer = responseStream.EndRead(asyncResult)

        Beep()

        ' Read the HTML page and then print it to the console. 
        If read > 0 Then

            Dim charBuffer As Char() = New [Char](BUFFER_SIZE) {}
            ' The decoder keeps a partial multi-byte character from one chunk until the next, so
            ' UTF-8 sequences split across reads still decode.
            Dim len As Integer = myRequestState.StreamDecode.GetChars(myRequestState.BufferRead, 0, read, charBuffer, 0)
            Dim str As New [String](charBuffer, 0, len)

            '  do something with whats in str -- str contains the received data
            myRequestState.RequestData.Append(Encoding.ASCII.GetString(myRequestState.BufferRead, 0, read))

            ' Starts the next read with the same buffer and state. Returning here keeps the chain
            ' going without blocking, and allDone stays unset until a read returns zero.
            Dim asynchronousResult As IAsyncResult = responseStream.BeginRead(myRequestState.BufferRead, 0, BUFFER_SIZE, New AsyncCallback(AddressOf ReadCallBack), myRequestState)
            Return
        Else
            ' The text is printed only when more than one character arrived in total.
            If myRequestState.RequestData.Length > 1 Then
                Dim stringContent As String
                stringContent = myRequestState.RequestData.ToString()
                Console.WriteLine(stringContent)
            End If
            responseStream.Close()
            ' Set last, after the stream is closed, so MainLoop resumes only once the response is
            ' fully consumed.
            allDone.Set()
        End If

    End Sub 'ReadCallBack 
    ' First we need to create an SSDP request to find if there are any uPnP
    ' devices hanging around.
    Public Function CreateSsdpRequest(ByVal authority As String) As Byte()
        Dim reqdata As String = "M-SEARCH * HTTP/1.1" & vbCrLf & _
            "HOST: " & authority & vbCrLf & _
            "ST:urn:schemas-sony-com:service:ScalarWebAPI:1" & vbCrLf & _
            "MAN: ""ssdp:discover""" & vbCrLf & _
            "MX: 3" & vbCrLf & _
            vbCrLf
        Return Encoding.UTF8.GetBytes(reqdata)

    End Function

    ''' <summary>
    ''' Returns the URL from the first line whose header name, ignoring case, is "location:", or
    ''' Nothing when there is no such line. Splitting on CR and LF separately leaves empty strings
    ''' between them, which the filter skips. Substring(9) drops the nine characters of "location:",
    ''' so "LOCATION:  X " gives "X" after Trim. A malformed URL makes New Uri throw.
    ''' </summary>
    Public Function ParseSsdpResponse(ByVal response As String) As Uri
        Dim resp As String = response

        ' Split into lines, and find the one starting with Location
        Return (From line As String In resp.Split(New Char() {Chr(13), Chr(10)})
                Where line.ToLowerInvariant().StartsWith("location:")
                Select New Uri(line.Substring(9).Trim())).FirstOrDefault()
        ' FirstOrDefault gets the first element or, if there are none, it yields
        ' the default value for the type. Since it's a URI, that would be "null".

    End Function

    ''' <summary>
    ''' Posts an actTakePicture JSON request and returns the image URL from the reply. It returns ""
    ''' when the post throws, when the reply lacks "result", or when the bracket markers are
    ''' missing.
    ''' </summary>
    Private Function TakePictureNow(ByVal sURL As String) As String
        Dim jsonCommand As String = ""
        Dim sReturned As String = ""
        jsonCommand = "{" & Chr(13) & Chr(10) &
           """method"": ""actTakePicture""," & Chr(13) & Chr(10) &
           """params"": []," & Chr(13) & Chr(10) &
           """id"": 1," & Chr(13) & Chr(10) &
           """version"": ""1.0""" & Chr(13) & Chr(10) &
       "}"
        Dim myclient As New WebClient
        Dim response As String = ""
        Try
            response = myclient.UploadString(sURL, jsonCommand)
        Catch ex As Exception
            Return ""
        End Try
        ' For a reply shaped like {"result":[["<url>"]]}, iStart skips "[[" and the opening quote
        ' (3 characters) and iStop backs up over the closing quote before "]]". With "[[" at 10
        ' and "]]" at 40, this takes Substring(13, 26).
        If response.Contains("result") Then
            'get url
            Dim iStart As Integer = response.IndexOf("[[")
            Dim iStop As Integer = response.IndexOf("]]")
            ' Both markers must be found past index 0; a reply without them leaves sReturned
            ' empty.
            If iStart > 0 And iStop > 0 Then
                iStart = iStart + 3
                iStop = iStop - 1
                sReturned = response.Substring(iStart, iStop - iStart)
            End If
        End If
        Return sReturned

    End Function

    ''' <summary>
    ''' Locates the camera by multicast. For each interface that is up and not loopback, it takes
    ''' the first IPv4 unicast address and tries only addresses starting with "10.". It sends one
    ''' M-SEARCH from that address and collects replies. The first interface that yields a reply
    ''' ends the search, and the Location URL in that reply then receives a take-picture request.
    ''' </summary>
    Private Sub SSDPdiscovery2()

        ' The SSDP multicast group and port.
        Dim ipGroup As New IPEndPoint(IPAddress.Parse("239.255.255.250"), 1900)

        ' Get all the IPs, one per interface
        Dim allIfaceAddresses = From network In NetworkInterface.GetAllNetworkInterfaces()
                                Where network.OperationalStatus = OperationalStatus.Up
                                Where network.NetworkInterfaceType <> NetworkInterfaceType.Loopback
                                Let localAddr = (From uaddr In network.GetIPProperties().UnicastAddresses
                                            Where uaddr.Address.AddressFamily = Sockets.AddressFamily.InterNetwork).FirstOrDefault()
                                Where localAddr IsNot Nothing
                                Select localAddr.Address

        MessageBox.Show("IP count:" & allIfaceAddresses.Count)
        Dim myresponse As String
        myresponse = ""
        For Each ipAddress As IPAddress In allIfaceAddresses
            ' Only addresses in the 10.x.x.x range are probed; other interfaces are skipped.
            If ipAddress.ToString.StartsWith("10.") Then
                MsgBox("Sending to port " & ipAddress.ToString, MsgBoxStyle.YesNo)
                Using mcastSock As New Sockets.Socket(Sockets.AddressFamily.InterNetwork, Sockets.SocketType.Dgram, Sockets.ProtocolType.Udp)
                    mcastSock.SetSocketOption(Sockets.SocketOptionLevel.Socket, Sockets.SocketOptionName.ReuseAddress, True)
                    ' Joining the group lets the socket receive traffic sent to the multicast
                    ' address as well as replies addressed to it directly.
                    mcastSock.SetSocketOption(Sockets.SocketOptionLevel.IP, Sockets.SocketOptionName.AddMembership, New Sockets.MulticastOption(ipGroup.Address))
                    ' Limit packet to your network.
                    '  A value of 0 will prevent any packets from getting on to the lan.
                    mcastSock.SetSocketOption(Sockets.SocketOptionLevel.IP, Sockets.SocketOptionName.MulticastTimeToLive, 1)

                    Dim bytes() As Byte = CreateSsdpRequest(ipGroup.ToString)
                    Dim iStep As Integer
                    iStep = 0
                    ' iStep records how far the Try block got, so the message in Catch shows the
                    ' failed stage: 1 for bind, 2 for send, 3 for receive. A 5 second receive
                    ' timeout with no reply also ends up there with 3.
                    Try
                        iStep = 1
                        ' Bind to the IP Address
                        mcastSock.Bind(New IPEndPoint(ipAddress, 0))
                        iStep = 2
                        ' The socket was bound to this interface's address on a system-chosen port
                        ' (port 0), so the M-SEARCH leaves through that interface and replies
                        ' return to that port.
                        mcastSock.SendTo(bytes, ipGroup)
                        iStep = 3
                        mcastSock.ReceiveTimeout = 5000 '5 seconds
                        mcastSock.ReceiveBufferSize = 1023
                        Dim More As Boolean = True
                        Do
                            ' Listen for responses. We expect them.
                            Dim received As Integer
                            Dim recbytes(1024) As Byte
                            received = mcastSock.Receive(recbytes)
                            If received > 0 Then
                                myresponse = Encoding.UTF8.GetString(recbytes)
                                ' A datagram shorter than the 1023-byte receive buffer is taken as
                                ' the last reply, and one that fills the buffer keeps the loop
                                ' listening. For example, a 300-byte reply stops the loop. While
                                ' More stays True, the next Receive either gets another reply,
                                ' which overwrites myresponse, or times out into Catch.
                                If received < mcastSock.ReceiveBufferSize Then
                                    More = False
                                End If

                                MsgBox(received.ToString & ":" & myresponse & " More ?" & More)
                            End If
                        Loop While More
                        mcastSock.Close()
                    Catch
                        ' presumably don't have a wifi ( or have two !)
                        MsgBox("Unable to bind:" & iStep)
                    End Try
                End Using
            End If
            ' A non-empty reply from any interface stops the search, so later interfaces are not
            ' tried.
            If myresponse <> "" Then   ' first one successful 
                Exit For
            End If
        Next

        If myresponse = "" Then
            MsgBox("No Camera Located")
        Else

            ' The Location URL from the reply becomes the target of the take-picture request.
            Dim CamURL As Uri = ParseSsdpResponse(myresponse)
            MsgBox(CamURL.ToString)
            Dim sReturned As String = ""
            sReturned = TakePictureNow(CamURL.ToString)

        End If
    End Sub

    ''' <summary>
    ''' Sizes the form to the working area minus a tenth of its width in each dimension, offset by
    ''' half that margin. A 1920 by 1040 area gives iMM 192, Left and Top 96, and a size of 1728 by
    ''' 848. The Double produced by / is rounded into Integer.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'maximize window leaving a small border
        Dim iMM As Integer = Screen.PrimaryScreen.WorkingArea.Width / 10
        Me.Left = iMM / 2
        Me.Top = iMM / 2
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width - iMM
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height - iMM

        Dim sPreview As String
        ' Removes any preview left in the temp folder, so the file exists afterwards only if
        ' btnAccept_Click copies an image there during this session.
        sPreview = pelritoUtils.GetTempFolder() & "\pelritoPreview.jpg"
        pelritoUtils.DeleteFile(sPreview)
    End Sub
    ''' <summary>
    ''' Downloads sURL to sSaveasFile through WebClient, with a 5 second timeout on each stream
    ''' read. It returns False on any exception and True otherwise, and TimerKill is enabled only
    ''' for the duration.
    ''' </summary>
    Private Function myDownloadFileWithTimeoutv1(ByVal sURL As String, ByVal sSaveasFile As String) As Boolean
        TimerKill.Enabled = True
        Dim wcl As New WebClient()
        Try
            Dim sr As Stream = wcl.OpenRead(sURL)
            sr.ReadTimeout = 5000
            Dim sw As New StreamWriter(sSaveasFile)
            Dim oread() As Byte = New [Byte](BUFFER_SIZE) {}
            Dim count As Integer = 0
            Do
                ' Read from response and write to file
                count = sr.Read(oread, 0, BUFFER_SIZE)
                ' Each chunk is written raw through the writer's BaseStream, so no text encoding
                ' touches the image bytes. The final zero-byte Read writes nothing and ends the
                ' loop.
                sw.BaseStream.Write(oread, 0, count)
            Loop While (count > 0) ' Done when zero byres are retrived 
            sw.Close()

        Catch
            TimerKill.Enabled = False
            Return False
        End Try
        TimerKill.Enabled = False
        Return True
    End Function
    ''' <summary>
    ''' The same download through WebRequest. The 10 second Timeout covers getting the response, and
    ''' a failure shows the exception message before returning False. RetrievePhoto combines this
    ''' result with a File.Exists check.
    ''' </summary>
    Private Function myDownloadFileWithTimeout(ByVal sURL As String, ByVal sSaveasFile As String) As Boolean

        TimerKill.Enabled = True
        Dim wrq As WebRequest = WebRequest.Create(sURL)
        wrq.Timeout = 10000 '10 secs
        wrq.Method = "GET"

        Try
            Dim wrs As WebResponse = wrq.GetResponse()
            Dim sr As Stream = wrs.GetResponseStream()
            Dim sw As New StreamWriter(sSaveasFile)
            Dim oread() As Byte = New [Byte](BUFFER_SIZE) {}
            Dim count As Integer = 0
            Do
                ' Read from response and write to file
                count = sr.Read(oread, 0, BUFFER_SIZE)
                sw.BaseStream.Write(oread, 0, count)
            Loop While (count > 0) ' Done when zero byres are retrived 
            sw.Close()
            wrs.Close()

        Catch ex As Exception
            TimerKill.Enabled = False
            MsgBox("Retrieve Failed:" & Environment.NewLine & ex.Message)
            Return False
        End Try
        TimerKill.Enabled = False
        Return True
    End Function

    ''' <summary>
    ''' Reads the live-view stream frame by frame. Each pass reads an 8-byte header and goes on only
    ''' when its second byte is 1. It then reads a 128-byte header whose bytes 4 to 6 give the image
    ''' length, and then that many image bytes.
    ''' </summary>
    Private Sub RetrieveLiveStream(ByVal sStreamUTL As String)
        Dim ilive As Integer = 0
        Dim wrq As WebRequest = WebRequest.Create(sStreamUTL)
        wrq.Timeout = 1000 '1 sec
        wrq.Method = "GET"

        Try
            TimerKill.Enabled = True
            Dim wrs As WebResponse = wrq.GetResponse()
            Dim sr As Stream = wrs.GetResponseStream()
            Dim oread(8) As Byte
            Dim oread1(128) As Byte

            Dim count As Integer = 0
            Dim read As Integer = 0
            Dim sw As StreamWriter = Nothing
            _bLiveView = True
            _bDisplayNext = True
            Dim sDisplayFile As String = pelritoUtils.GetTempFolder() & "\Live.JPG"

            Do
                read = 0
                sr.Read(oread, 0, 8)
                If (oread(1) = 1) Then
                    'data available
                    sr.Read(oread1, 0, 128)
                    '  locate image data block size
                    Dim imagesize As Integer
                    ' Bytes 4, 5 and 6 combine most significant first: 0x00, 0x4B, 0x20 give
                    ' 0*65536 + 75*256 + 32 = 19232 bytes.
                    imagesize = oread1(4) * (65536) + oread1(5) * (256) + oread1(6)
                    ' The upper bound imagesize - 1 makes the array exactly imagesize bytes long.
                    Dim oreadimages() As Byte = New [Byte](imagesize - 1) {}
                    If _bDisplayNext Then
                        sw = New StreamWriter(sDisplayFile)
                        ' Read may return fewer bytes than asked, so each read is written out and
                        ' subtracted from imagesize until the whole image is in.
                        Do
                            read = sr.Read(oreadimages, 0, imagesize)
                            sw.BaseStream.Write(oreadimages, 0, read)
                            imagesize = imagesize - read
                        Loop While (imagesize > 0) ' Done when zero byres are retrieved 
                        sw.Close()
                        _bDisplayNext = False
                        pelritoUtils.pauseForSecs(0.1)
                        ' DisplayPreviewImage loads the file into memory, which leaves Live.JPG
                        ' free to be overwritten by the next frame.
                        DisplayPreviewImage(sDisplayFile)
                        _sLatestLiveFile = sDisplayFile
                        ' Clearing _bLiveView here ends the outer loop after the first displayed
                        ' frame.
                        _bLiveView = False
                    Else
                        ' Frames not chosen for display are still read in full, so the next header
                        ' read starts at the right place in the stream.
                        Do
                            read = sr.Read(oreadimages, 0, imagesize)
                            imagesize = imagesize - read
                        Loop While (imagesize > 0) ' Done when zero byres are retrieved 
                    End If

                    ilive = ilive + 1
                End If
                ' The button caption shows how many data packets have been read so far.
                btnLive.Text = ilive
                pelritoUtils.pauseForSecs(0.1)
            Loop While _bLiveView

        Catch ex As Exception
            TimerKill.Enabled = False

        End Try
        TimerKill.Enabled = False
    End Sub
    ''' <summary>
    ''' Derives a local file name from the photo URL, downloads the photo into the temp folder and
    ''' shows it. For example, ".../DSC0001.JPG?x" is cut after ".JPG" and then after the last "/",
    ''' giving "DSC0001.JPG". The ".JPG" match is case-sensitive. A URL without it, or without a "/"
    ''' before it, is ignored.
    ''' </summary>
    Private Sub RetrievePhoto(ByVal sjpgURL As String)
        Dim sFile As String = ""
        Dim iPos As Integer
        iPos = sjpgURL.IndexOf(".JPG")
        If iPos <= 0 Then
            Exit Sub
        End If
        sFile = sjpgURL.Substring(0, iPos + 4)
        iPos = sFile.LastIndexOf("/")
        If iPos <= 0 Then
            Exit Sub
        End If
        sFile = sFile.Substring(iPos + 1)
        ' Invalid file-name characters include the path separators, so a name that passes this
        ' check cannot place the file outside the temp folder.
        If sFile.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
            Exit Sub
        End If
        Dim sSaveFile As String
        sSaveFile = pelritoUtils.GetTempFolder() & "\" & sFile

        If Not myDownloadFileWithTimeout(sjpgURL, sSaveFile) OrElse Not File.Exists(sSaveFile) Then
            'something went wrong
            Exit Sub
        End If
        DisplayPreviewImage(sSaveFile)
    End Sub
    ''' <summary>
    ''' Shows sFile in picPreview and records it in _sLoadedImage. Because the bytes are read into
    ''' memory first, the file on disk is not held open. The old image is disposed only after the
    ''' new one is assigned. Any failure is swallowed, leaving the previous picture and
    ''' _sLoadedImage unchanged.
    ''' </summary>
    Private Sub DisplayPreviewImage(ByVal sFile As String)
        Try

            ' first release the file (again sigh!(
            ' the image reads from its copy in memory as long as it is shown, so that copy stays open
            Dim myFile As New System.IO.MemoryStream(File.ReadAllBytes(sFile))
            Dim oldImage As Image = picPreview.Image
            picPreview.Image = System.Drawing.Image.FromStream(myFile)
            If oldImage IsNot Nothing Then oldImage.Dispose()

            picPreview.Refresh()
            _sLoadedImage = sFile
        Catch ex As Exception
            'whatever went wrong.. die gracefully
        End Try
    End Sub
    ''' <summary>
    ''' A variant of RetrieveLiveStream that uses WebClient with a 5 second read timeout. It does
    ''' not clear _bLiveView after a frame. Instead it keeps reading until _bLiveView becomes False
    ''' or a read throws, and shows one frame each time TimerLive_Tick sets _bDisplayNext.
    ''' </summary>
    Private Sub RetrieveLiveStreamv1(ByVal sStreamUTL As String)
        Dim ilive As Integer = 0

        Try
            TimerKill.Enabled = True
            Dim wcl As New WebClient()
            Dim sr As Stream = wcl.OpenRead(sStreamUTL)
            sr.ReadTimeout = 5000
            Dim oread(8) As Byte
            Dim oread1(128) As Byte

            Dim count As Integer = 0
            Dim read As Integer = 0
            Dim sw As StreamWriter = Nothing
            _bLiveView = True
            _bDisplayNext = True
            Dim sDisplayFile As String = pelritoUtils.GetTempFolder() & "\Live.JPG"

            Do
                read = 0
                sr.Read(oread, 0, 8)
                If (oread(1) = 1) Then
                    'data available
                    sr.Read(oread1, 0, 128)
                    '  locate image data block size
                    Dim imagesize As Integer
                    imagesize = oread1(4) * (65536) + oread1(5) * (256) + oread1(6)
                    Dim oreadimages() As Byte = New [Byte](imagesize - 1) {}
                    If _bDisplayNext Then
                        sw = New StreamWriter(sDisplayFile)
                        Do
                            read = sr.Read(oreadimages, 0, imagesize)
                            sw.BaseStream.Write(oreadimages, 0, read)
                            imagesize = imagesize - read
                        Loop While (imagesize > 0) ' Done when zero byres are retrieved 
                        sw.Close()
                        _bDisplayNext = False
                        pelritoUtils.pauseForSecs(0.1)
                        DisplayPreviewImage(sDisplayFile)
                        _sLatestLiveFile = sDisplayFile
                    Else
                        Do
                            read = sr.Read(oreadimages, 0, imagesize)
                            imagesize = imagesize - read
                        Loop While (imagesize > 0) ' Done when zero byres are retrieved 
                    End If

                    ilive = ilive + 1
                End If
                btnLive.Text = ilive
                pelritoUtils.pauseForSecs(0.1)
            Loop While _bLiveView

        Catch
            ' Any exception ends live view by clearing the flag.
            _bLiveView = False
        End Try
        TimerKill.Enabled = False

    End Sub

    ''' <summary>
    ''' Sends startLiveview or stopLiveview depending on bStart. When the reply contains "result",
    ''' it returns the text between the opening quote after the first "[" and the first
    ''' quote-bracket pair, which for {"result":["&lt;url&gt;"]} is the stream URL. It returns "" on
    ''' failure. No caller uses the result of the stop call.
    ''' </summary>
    Private Function StartLiveView(ByVal sURL As String, ByVal bStart As Boolean) As String

        Dim sReturned As String = ""
        Dim sType As String = """startLiveview"""
        If bStart = False Then
            sType = """stopLiveview"""
        End If

        Dim jsonCommand As String = "{" & Chr(13) & Chr(10) &
           """method"": " & sType & "," & Chr(13) & Chr(10) &
           """params"": []," & Chr(13) & Chr(10) &
           """id"": 1," & Chr(13) & Chr(10) &
           """version"": ""1.0""" & Chr(13) & Chr(10) &
       "}"
        Dim myclient As New WebClient
        Dim response As String = ""
        Try
            response = myclient.UploadString(sURL, jsonCommand)
        Catch ex As Exception
            Return ""
        End Try
        If response.Contains("result") Then
            'get url
            Dim iStart As Integer = response.IndexOf("[")
            Dim iStop As Integer = response.IndexOf("""]")
            If iStart > 0 And iStop > 0 Then
                ' Skips "[" and its opening quote; iStop already points at the closing quote, so
                ' nothing is trimmed from that end. With "[" at 10 and "\"]" at 30, this takes
                ' Substring(12, 18).
                iStart = iStart + 2
                iStop = iStop
                sReturned = response.Substring(iStart, iStop - iStart)
            End If
        End If
        Return sReturned
    End Function
    ''' <summary>
    ''' Asks the camera for its available postview image sizes and shows the raw reply; a failed
    ''' post shows nothing.
    ''' </summary>
    Private Sub SetCameraMode(ByVal sURL As String)
        'list available image formats
        Dim jsonCommand As String = ""
        Dim sReturned As String = ""
        jsonCommand = "{" & Chr(13) & Chr(10) &
           """method"": ""getAvailablePostviewImageSize""," & Chr(13) & Chr(10) &
           """params"": []," & Chr(13) & Chr(10) &
           """id"": 1," & Chr(13) & Chr(10) &
           """version"": ""1.0""" & Chr(13) & Chr(10) &
       "}"
        Dim myclient As New WebClient
        Dim response As String = ""
        Try
            response = myclient.UploadString(sURL, jsonCommand)
        Catch ex As Exception
            Exit Sub
        End Try
        MessageBox.Show(response)
    End Sub
    ''' <summary>
    ''' Runs on the caller's thread: it takes the photo, then downloads and displays it, with
    ''' Button1's caption reporting progress. Refresh repaints the caption at once, because paint
    ''' messages are not processed until the handler returns.
    ''' </summary>
    Private Sub TakeAndDisplay()
        _bBusy = True
        Dim sReturned As String = ""
        sReturned = TakePictureNow(_sURL)

        ' An empty URL from TakePictureNow covers both a failed post and a reply that could not be
        ' parsed.
        If sReturned = "" Then
            MessageBox.Show("Failed To Take Photo")
            Button1.Text = "Take"
            Button1.Refresh()
            _bBusy = False
            Exit Sub
        End If
        Button1.Text = "Retrieving...."
        Button1.Refresh()
        RetrievePhoto(sReturned)
        Button1.Text = "Take"
        Button1.Refresh()
        _bBusy = False
    End Sub

    ''' <summary>
    ''' Clearing _bLiveView stops TimerContinuous_Tick from displaying further frames, and the stop
    ''' command ends the stream on the camera, so the preview then shows the new photo.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If _bLiveView Then
            _bLiveView = False
            Button1.Text = "Stoping LiveView...."
            Button1.Refresh()
            StartLiveView(_sURL, False)
        End If

        Button1.Text = "Requesting...."
        Button1.Refresh()
        TakeAndDisplay()
    End Sub

    ''' <summary>
    ''' Starts live view on the camera, opens the returned stream URL into _sr and enables
    ''' TimerContinuous, which reads frames from _sr. The 2 second timeouts make a stalled stream
    ''' raise an exception in the tick handler, which then shuts live view down.
    ''' </summary>
    Private Sub StartPreviewing()
        Dim sLiveImageUrl As String

        '  Start the camera preview
        sLiveImageUrl = StartLiveView(_sURL, True)
        If Not sLiveImageUrl = "" Then
            '  Open the stream for reading
            Dim wrq As WebRequest = WebRequest.Create(sLiveImageUrl)
            wrq.Timeout = 2000 '2 secs
            wrq.Method = "GET"
            Try
                Dim wrs As WebResponse = wrq.GetResponse()
                _sr = wrs.GetResponseStream()
                _sr.ReadTimeout = 2000
                ' The timer is enabled only after _sr is set, because the tick handler reads from
                ' _sr.
                TimerContinuous.Enabled = True

            Catch ex As Exception
                MessageBox.Show("TO:" & ex.Message)
            End Try
        End If
        Exit Sub

    End Sub
 
    ''' <summary>
    ''' _bLiveView is set after StartPreviewing returns, whether or not the stream opened;
    ''' TimerContinuous_Tick displays frames only while it is True.
    ''' </summary>
    Private Sub btnLive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLive.Click
        StartPreviewing()
        _bLiveView = True

    End Sub

    ''' <summary>
    ''' Re-arms _bDisplayNext so the live-stream loops save and display the next full frame.
    ''' </summary>
    Private Sub TimerLive_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLive.Tick
        _bDisplayNext = True
    End Sub

    Private Sub TimerKill_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerKill.Tick

    End Sub

    ''' <summary>
    ''' Reads exactly one frame from _sr per tick. The timer is disabled on entry and re-enabled
    ''' only at the end, so a slow read cannot overlap the next tick, and after a failure it stays
    ''' off.
    ''' </summary>
    Private Sub TimerContinuous_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerContinuous.Tick
        TimerContinuous.Enabled = False
        Dim oread(8) As Byte
        Dim oread1(128) As Byte

        Dim count As Integer = 0
        Dim read As Integer = 0
        Dim sw As StreamWriter = Nothing
        Dim sDisplayFile As String = pelritoUtils.GetTempFolder() & "\Live.JPG"
        If True Then
            Try

                ' ReadFully gets the whole header, where a short Read would leave the next read
                ' misaligned.
                ReadFully(_sr, oread, 8)
                If (oread(1) = 1) Then
                    'data available
                    ReadFully(_sr, oread1, 128)
                    '  locate image data block size
                    Dim imagesize As Integer
                    ' The same size rule as the loops above; for example, 0x01, 0x00, 0x00 give
                    ' 65536 bytes.
                    imagesize = oread1(4) * (65536) + oread1(5) * (256) + oread1(6)
                    Dim oreadimages() As Byte = New [Byte](imagesize - 1) {}
                    sw = New StreamWriter(sDisplayFile)
                    Do
                        read = _sr.Read(oreadimages, 0, imagesize)
                        ' A zero-byte read means the stream ended mid-image; throwing sends
                        ' control to the cleanup in Catch instead of looping forever.
                        If read = 0 Then Throw New EndOfStreamException()
                        sw.BaseStream.Write(oreadimages, 0, read)
                        imagesize = imagesize - read
                    Loop While (imagesize > 0) ' Done when zero byres are retrieved 
                    sw.Close()
                    ' The frame is always consumed and written, but it is shown only while live
                    ' view is on.
                    If _bLiveView Then
                        DisplayPreviewImage(sDisplayFile)
                        _sLatestLiveFile = sDisplayFile
                    End If
                End If
            Catch ex As Exception
                Beep()
                ' Cleanup closes the partly written file and the stream, clears _sr and _bLiveView
                ' and asks the camera to stop. It then exits without re-enabling the timer, so
                ' live view stays off until btnLive starts it again.
                If sw IsNot Nothing Then sw.Close()
                _sr.Close()
                _sr.Dispose()
                _sr = Nothing
                _bLiveView = False
                StartLiveView(_sURL, False)
                Exit Sub
            End Try
        End If
        ' Re-enabling here schedules the next frame. When header byte 1 was not 1, only the 8
        ' header bytes were consumed this tick.
        TimerContinuous.Enabled = True
    End Sub
    'Stream.Read may give fewer bytes than asked for; this reads until count bytes are in, and fails if the stream ends first.
    Private Shared Sub ReadFully(ByVal sr As Stream, ByVal buffer() As Byte, ByVal count As Integer)
        ' A count of 0 returns without reading; buffer must have room for count bytes from offset
        ' 0.
        Dim done As Integer = 0
        Do While done < count
            Dim read As Integer = sr.Read(buffer, done, count - done)
            If read = 0 Then Throw New EndOfStreamException()
            done = done + read
        Loop
    End Sub
    ''' <summary>
    ''' Sends a one-shot actZoom in the given direction, which the buttons pass as "in" or "out",
    ''' and beeps only when the post succeeds; failures are silent. sDirection goes into the JSON as
    ''' given.
    ''' </summary>
    Private Sub CameraZoom(ByVal sDirection As String)
        Dim jsonCommand As String = ""
        Dim sReturned As String = ""
        jsonCommand = "{" & Chr(13) & Chr(10) &
           """method"": ""actZoom""," & Chr(13) & Chr(10) &
           """params"": [""" & sDirection & """,""1shot""]," & Chr(13) & Chr(10) &
           """id"": 1," & Chr(13) & Chr(10) &
           """version"": ""1.0""" & Chr(13) & Chr(10) &
       "}"
        Dim myclient As New WebClient
        Dim response As String = ""
        Try
            response = myclient.UploadString(_sURL, jsonCommand)
        Catch ex As Exception
            Exit Sub
        End Try
        Beep()
    End Sub

    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.Click
        CameraZoom("out")
    End Sub

    Private Sub btnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click
        CameraZoom("in")
    End Sub

    ''' <summary>
    ''' Sends only the stop command and leaves _bLiveView, _sr and TimerContinuous as they are.
    ''' </summary>
    Private Sub brnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brnStop.Click
        StartLiveView(_sURL, False)
    End Sub

    ''' <summary>
    ''' Stops any live view, then copies the last displayed image over pelritoPreview.jpg in the
    ''' temp folder and closes the form. If no image has been shown or the file is gone, it reports
    ''' that and stays open.
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click

        If _bLiveView Then
            _bLiveView = False
            btnAccept.Text = "Stoping LiveView...."
            btnAccept.Refresh()
            StartLiveView(_sURL, False)
        End If


        If _sLoadedImage = "" Or Not File.Exists(_sLoadedImage) Then
            MsgBox("Last Image Not Found")
            Exit Sub
        End If

        Dim sPreview As String  '   set in maiin text file
        sPreview = pelritoUtils.GetTempFolder() & "\pelritoPreview.jpg"

        ' Passing True for overwrite replaces a copy left by an earlier accept.
        File.Copy(_sLoadedImage, sPreview, True)
        Me.Close()
    End Sub

End Class
