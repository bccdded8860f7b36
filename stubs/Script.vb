' Stand-in for the game's .NET script host API: the Script base class that every mod script
' inherits, with its events, key bindings, settings file and resource folder, and the host's
' timers. The real host cannot be had here; Host (Host.vb) plays its part.
Imports System.Windows.Forms

Namespace GTA

    Public Delegate Sub KeyPressDelegate()
    Public Delegate Sub PhoneDialDelegate()

    Public Class KeyEventArgs
        Inherits EventArgs
        Public ReadOnly Property Key As Keys
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub
    End Class

    Public Class GraphicsEventArgs
        Inherits EventArgs
        Public ReadOnly Property Graphics As Graphics
        Public Sub New(graphics As Graphics)
            Me.Graphics = graphics
        End Sub
    End Class

    Public MustInherit Class Script
        Public Event Tick As EventHandler
        Public Event KeyDown As EventHandler(Of KeyEventArgs)
        Public Event PerFrameDrawing As EventHandler(Of GraphicsEventArgs)

        ''' <summary>Milliseconds of game clock between two Tick events; 0 ticks every frame.</summary>
        Public Property Interval As Integer
        Friend LastTick As Long = Integer.MinValue
        Friend ReadOnly Timers As New List(Of Timer)
        Friend ReadOnly Bindings As New List(Of KeyValuePair(Of Keys, KeyPressDelegate))

        Public Sub BindKey(key As Keys, handler As KeyPressDelegate)
            Bindings.Add(New KeyValuePair(Of Keys, KeyPressDelegate)(key, handler))
        End Sub

        Public Function isKeyPressed(key As Keys) As Boolean
            Return Host.HeldKeys.Contains(key)
        End Function

        Public ReadOnly Property Player As Player
            Get
                Return World.Player
            End Get
        End Property

        Public ReadOnly Property Resources As New ResourceFolder
        Public ReadOnly Property Settings As New SettingsFile

        Public Shared Function Exists(thing As Object) As Boolean
            Return Game.Exists(thing)
        End Function

        ''' <summary>Adds ms to the game clock and returns; no other script runs meanwhile.</summary>
        Public Shared Sub Wait(ms As Integer)
            Host.Advance(ms)
        End Sub

        Friend Sub RaiseTick()
            If TickEvent IsNot Nothing Then Host.Run(Me, TickEvent, Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseKeyDown(key As Keys)
            If KeyDownEvent IsNot Nothing Then Host.Run(Me, KeyDownEvent, Me, New KeyEventArgs(key))
        End Sub

        Friend Sub RaisePerFrameDrawing(graphics As Graphics)
            If PerFrameDrawingEvent IsNot Nothing Then Host.Run(Me, PerFrameDrawingEvent, Me, New GraphicsEventArgs(graphics))
        End Sub
    End Class

    ''' <summary>The script's .ini file. The mod ships none, so every read gives the default.</summary>
    Public Class SettingsFile
        Public Function GetValueKey(name As String, section As String, defaultValue As Keys) As Keys
            Return defaultValue
        End Function

        Public Function GetValueModel(name As String, section As String) As Model
            Return New Model()
        End Function
    End Class

    ''' <summary>The script's art folder. No art is loaded: a texture is its file name.</summary>
    Public Class ResourceFolder
        Public Function GetTexture(fileName As String) As Texture
            Return New Texture(fileName)
        End Function
    End Class

    ''' <summary>A timer of the script that was being constructed or running when it was made.</summary>
    Public Class Timer
        Public Event Tick As EventHandler
        Public Property Interval As Integer
        Friend Owner As Script
        Friend Running As Boolean
        Friend LastTick As Long

        Public Sub New()
            Host.Adopt(Me)
        End Sub

        ''' <summary>The second argument has no effect here: a timer runs only after Start.</summary>
        Public Sub New(interval As Integer, ignored As Boolean)
            Me.New()
            Me.Interval = interval
        End Sub

        Public Sub Start()
            Running = True
            LastTick = Host.Clock
        End Sub

        Public Sub [Stop]()
            Running = False
        End Sub

        Friend Sub RaiseTick()
            If TickEvent IsNot Nothing Then Host.Run(Owner, TickEvent, Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
