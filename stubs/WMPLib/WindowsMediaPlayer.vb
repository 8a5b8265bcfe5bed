' Stands in for the Windows Media Player control (AxWMPLib, WMPLib): no decoding; a media file lasts its size at 64 KB a second, at least 10 seconds.
Namespace AxWMPLib

    Public Class _WMPOCXEvents_PlayStateChangeEvent
        Public newState As Integer
        Public Sub New(ByVal newState As Integer)
            Me.newState = newState
        End Sub
    End Class

    Public Delegate Sub _WMPOCXEvents_PlayStateChangeEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_PlayStateChangeEvent)

    ''' <summary>
    ''' Unlike the Windows Media Player control, nothing is decoded or shown here: OnPaint writes
    ''' only the file name, the state and the clock time over the black background.
    ''' </summary>
    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Event PlayStateChange As _WMPOCXEvents_PlayStateChangeEventHandler
        Public Property OcxState As AxHost.State
        Public Property uiMode As String = "full"
        Public Property stretchToFit As Boolean
        Public Property enableContextMenu As Boolean = True
        Public ReadOnly Property settings As New WMPLib.IWMPSettings
        Public ReadOnly Property Ctlcontrols As WMPLib.IWMPControls

        Private state As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined
        Private list As New WMPLib.IWMPPlaylist
        Private index As Integer
        Friend position As Double
        Private lastTick As Date
        Private WithEvents clock As New Timer With {.Interval = 100}

        Public Sub New()
            Ctlcontrols = New WMPLib.IWMPControls(Me)
            BackColor = Color.Black
            ForeColor = Color.White
            DoubleBuffered = True
        End Sub

        Public ReadOnly Property playState As WMPLib.WMPPlayState
            Get
                Return state
            End Get
        End Property

        Public ReadOnly Property currentMedia As WMPLib.IWMPMedia
            Get
                If index < list.items.Count Then Return list.items(index)
                Return Nothing
            End Get
        End Property

        Public Property currentPlaylist As WMPLib.IWMPPlaylist
            Get
                Return list
            End Get
            Set(ByVal value As WMPLib.IWMPPlaylist)
                list = value
                index = 0
                position = 0
                SetState(WMPLib.WMPPlayState.wmppsReady)
                If settings.autoStart Then DoPlay()
            End Set
        End Property

        Public Property URL As String
            Get
                If currentMedia Is Nothing Then Return ""
                Return currentMedia.sourceURL
            End Get
            Set(ByVal value As String)
                Dim p As New WMPLib.IWMPPlaylist
                p.appendItem(newMedia(value))
                currentPlaylist = p
            End Set
        End Property

        ''' <summary>
        ''' Both arguments are ignored and an empty list comes back. The WMPLib method names the new
        ''' playlist and loads it from bstrURL when one is given.
        ''' </summary>
        Public Function newPlaylist(ByVal bstrName As String, ByVal bstrURL As String) As WMPLib.IWMPPlaylist
            Return New WMPLib.IWMPPlaylist
        End Function

        Public Function newMedia(ByVal bstrURL As String) As WMPLib.IWMPMedia
            Return New WMPLib.IWMPMedia(bstrURL)
        End Function

        ' Opening takes one clock tick: transitioning, then playing; a paused media plays on at once. A media that can't be opened stays unplayed.
        Friend Sub DoPlay()
            If currentMedia Is Nothing OrElse currentMedia.duration <= 0 Then Exit Sub
            If state = WMPLib.WMPPlayState.wmppsPlaying OrElse state = WMPLib.WMPPlayState.wmppsTransitioning Then Exit Sub
            If state = WMPLib.WMPPlayState.wmppsPaused Then
                lastTick = Date.Now
                SetState(WMPLib.WMPPlayState.wmppsPlaying)
            Else
                SetState(WMPLib.WMPPlayState.wmppsTransitioning)
            End If
            clock.Start()
        End Sub

        Friend Sub DoPause()
            If state = WMPLib.WMPPlayState.wmppsPlaying OrElse state = WMPLib.WMPPlayState.wmppsTransitioning Then SetState(WMPLib.WMPPlayState.wmppsPaused)
        End Sub

        Friend Sub DoStop()
            If currentMedia Is Nothing Then Exit Sub
            position = 0
            If state <> WMPLib.WMPPlayState.wmppsStopped Then SetState(WMPLib.WMPPlayState.wmppsStopped)
        End Sub

        Private Sub SetState(ByVal newState As WMPLib.WMPPlayState)
            state = newState
            Invalidate()
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(newState))
        End Sub

        Private Sub clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles clock.Tick
            Dim now As Date = Date.Now
            If state = WMPLib.WMPPlayState.wmppsTransitioning Then
                lastTick = now
                SetState(WMPLib.WMPPlayState.wmppsPlaying)
            ElseIf state = WMPLib.WMPPlayState.wmppsPlaying Then
                position += (now - lastTick).TotalSeconds * settings.rate
                lastTick = now
                Invalidate()
                If position >= currentMedia.duration Then
                    position = currentMedia.duration
                    SetState(WMPLib.WMPPlayState.wmppsMediaEnded)
                    If state <> WMPLib.WMPPlayState.wmppsMediaEnded Then Exit Sub
                    If index < list.items.Count - 1 Then
                        index += 1
                        position = 0
                        SetState(WMPLib.WMPPlayState.wmppsTransitioning)
                    Else
                        DoStop()
                    End If
                End If
            Else
                clock.Stop()
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If currentMedia Is Nothing Then Exit Sub
            Dim name As String = currentMedia.sourceURL
            name = name.Substring(name.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
            e.Graphics.DrawString(name & vbCrLf & state.ToString.Substring(5) & "  " & TimeSpan.FromSeconds(Math.Floor(position)).ToString & " / " & TimeSpan.FromSeconds(Math.Floor(currentMedia.duration)).ToString, Font, Brushes.White, 4, 4)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then clock.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace WMPLib

    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsScanForward = 4
        wmppsScanReverse = 5
        wmppsBuffering = 6
        wmppsMediaEnded = 8
        wmppsTransitioning = 9
        wmppsReady = 10
        wmppsReconnecting = 11
        wmppsLast = 12
    End Enum

    Public Class IWMPMedia
        Friend ReadOnly sourceURL As String
        Public ReadOnly duration As Double

        Friend Sub New(ByVal url As String)
            sourceURL = url
            If IO.File.Exists(url) Then duration = Math.Max(10, New IO.FileInfo(url).Length / 65536)
        End Sub
    End Class

    Public Class IWMPPlaylist
        Friend ReadOnly items As New List(Of IWMPMedia)

        Public Sub appendItem(ByVal pIWMPMedia As IWMPMedia)
            items.Add(pIWMPMedia)
        End Sub

        Public Sub clear()
            items.Clear()
        End Sub
    End Class

    Public Class IWMPControls
        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer

        Friend Sub New(ByVal player As AxWMPLib.AxWindowsMediaPlayer)
            Me.player = player
        End Sub

        Public Sub play()
            player.DoPlay()
        End Sub

        Public Sub pause()
            player.DoPause()
        End Sub

        Public Sub [stop]()
            player.DoStop()
        End Sub

        Public Property currentPosition As Double
            Get
                Return player.position
            End Get
            Set(ByVal value As Double)
                If player.currentMedia Is Nothing Then Exit Property
                player.position = Math.Max(0, Math.Min(value, player.currentMedia.duration))
                player.Invalidate()
            End Set
        End Property
    End Class

    Public Class IWMPSettings
        Public Property autoStart As Boolean = True
        Public Property rate As Double = 1
        ''' <summary>
        ''' The volume is stored but nothing here reads it, so setting it changes nothing, unlike
        ''' the real control, where it sets how loud playback is.
        ''' </summary>
        Public Property volume As Integer = 50

        ' Of the settings, only the rate changes playback here.
        Public Function isAvailable(ByVal bstrItem As String) As Boolean
            ' This answers False for every item but "Rate", while the real control reports other
            ' settings as available too.
            Return String.Compare(bstrItem, "Rate", True) = 0
        End Function
    End Class

End Namespace
