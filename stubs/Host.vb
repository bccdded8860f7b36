' Stand-in for the game's .NET script host: loads every Script of scripts/*.net.dll, runs frames
' (game clock, Tick, timers, PerFrameDrawing) and key presses, and keeps the log. An exception
' from a script's handler goes into the log and the host goes on. The real host cannot be had.
Imports System.ComponentModel
Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Namespace GTA

    Public NotInheritable Class Host
        ''' <summary>Milliseconds of game clock that one frame takes.</summary>
        Public Const FrameMs As Integer = 10
        Public Shared ReadOnly Property Log As New List(Of String)
        Public Shared ReadOnly Property Draws As New List(Of String)
        Public Shared ReadOnly Property Scripts As New List(Of Script)
        ''' <summary>What natives that report the game's state answer, by name.</summary>
        Public Shared ReadOnly Property Natives As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public Shared ReadOnly Property HeldKeys As New HashSet(Of Keys)
        Public Shared Property Clock As Long
        Public Shared Property Multiplayer As Boolean
        Public Shared Property Waypoint As Blip
        Private Shared running As Script
        Private Shared ReadOnly unowned As New List(Of Timer)
        Private Shared ReadOnly lastErrors As New Dictionary(Of String, String)

        ''' <summary>A new world, the shared settings at their defaults, and every script of
        ''' folder/scripts/*.net.dll constructed anew.</summary>
        Public Shared Sub Start(folder As String)
            Log.Clear()
            Draws.Clear()
            Scripts.Clear()
            Natives.Clear()
            HeldKeys.Clear()
            lastErrors.Clear()
            Clock = 0
            Multiplayer = False
            Waypoint = Nothing
            World.Reset()
            For Each file In Directory.GetFiles(Path.Combine(folder, "scripts"), "*.net.dll")
                Dim assembly = System.Reflection.Assembly.LoadFrom(file)
                ResetSettings(assembly)
                For Each type In assembly.GetTypes().Where(Function(t) GetType(Script).IsAssignableFrom(t) AndAlso Not t.IsAbstract)
                    unowned.Clear()
                    Try
                        Dim script = DirectCast(Activator.CreateInstance(type), Script)
                        For Each timer In unowned
                            timer.Owner = script
                            script.Timers.Add(timer)
                        Next
                        Scripts.Add(script)
                    Catch ex As TargetInvocationException
                        Write("error in " & type.FullName & ".New: " & Describe(ex.InnerException))
                    End Try
                Next
            Next
            Write("loaded " & Scripts.Count & " scripts")
        End Sub

        ''' <summary>One frame: the clock moves on, due Ticks and timers run, then the drawing.</summary>
        Public Shared Sub Frame()
            Advance(FrameMs)
            Draws.Clear()
            For Each script In Scripts
                If Clock - script.LastTick >= script.Interval Then
                    script.LastTick = Clock
                    script.RaiseTick()
                End If
                For Each timer In script.Timers.ToList()
                    If timer.Running AndAlso Clock - timer.LastTick >= timer.Interval Then
                        timer.LastTick = Clock
                        timer.RaiseTick()
                    End If
                Next
            Next
            Dim graphics As New Graphics
            For Each script In Scripts
                script.RaisePerFrameDrawing(graphics)
            Next
        End Sub

        ''' <summary>The key goes down, every script gets KeyDown, then the delegates bound to the
        ''' key run, and the key comes up again unless it was held.</summary>
        Public Shared Sub Press(key As Keys)
            Dim wasHeld = Not HeldKeys.Add(key)
            For Each script In Scripts
                script.RaiseKeyDown(key)
            Next
            For Each script In Scripts
                For Each binding In script.Bindings.Where(Function(b) b.Key = key).ToList()
                    Run(script, binding.Value)
                Next
            Next
            If Not wasHeld Then HeldKeys.Remove(key)
        End Sub

        Public Shared Sub Write(line As String)
            Log.Add(line)
        End Sub

        Friend Shared Sub Advance(ms As Integer)
            Clock += ms
            World.Now = World.Now.AddMilliseconds(ms)
        End Sub

        Friend Shared Sub Adopt(timer As Timer)
            If running Is Nothing Then
                unowned.Add(timer)
            Else
                timer.Owner = running
                running.Timers.Add(timer)
            End If
        End Sub

        ''' <summary>Runs each handler of a delegate on its own; the same error of a handler is
        ''' logged again only after the handler has run once without it.</summary>
        Friend Shared Sub Run(script As Script, handlers As [Delegate], ParamArray arguments As Object())
            For Each handler In handlers.GetInvocationList()
                Dim name = script.GetType().FullName & "." & handler.Method.Name
                Dim outer = running
                running = script
                Try
                    handler.DynamicInvoke(arguments)
                    lastErrors.Remove(name)
                Catch ex As TargetInvocationException
                    Dim message = Describe(ex.InnerException)
                    Dim last As String = Nothing
                    If Not lastErrors.TryGetValue(name, last) OrElse last <> message Then Write("error in " & name & ": " & message)
                    lastErrors(name) = message
                Finally
                    running = outer
                End Try
            Next
        End Sub

        Private Shared Function Describe(ex As Exception) As String
            Return ex.GetType().Name & ": " & ex.Message
        End Function

        ''' <summary>The shared settings objects of the loaded scripts.</summary>
        Private Shared Function SettingsObjects() As List(Of ApplicationSettingsBase)
            Return AppDomain.CurrentDomain.GetAssemblies().
                Where(Function(a) a.Location.EndsWith(".net.dll", StringComparison.OrdinalIgnoreCase)).
                SelectMany(Function(a) SettingsObjects(a)).ToList()
        End Function

        Private Shared Function SettingsObjects(assembly As Assembly) As IEnumerable(Of ApplicationSettingsBase)
            Return assembly.GetTypes().
                Where(Function(t) GetType(ApplicationSettingsBase).IsAssignableFrom(t) AndAlso t.GetProperties(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.DeclaredOnly).Length > 0).
                Select(Function(t) DirectCast(t.GetProperty("Default", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Nothing), ApplicationSettingsBase))
        End Function

        ''' <summary>A shared setting of the loaded scripts, by name.</summary>
        Public Shared Property Setting(name As String) As Object
            Get
                Return SettingsObjects().First(Function(s) s.Properties(name) IsNot Nothing)(name)
            End Get
            Set(value As Object)
                Dim settings = SettingsObjects().First(Function(s) s.Properties(name) IsNot Nothing)
                settings(name) = CTypeDynamic(value, settings.Properties(name).PropertyType)
            End Set
        End Property

        ''' <summary>"name=value" for each shared setting that differs from its default.</summary>
        Public Shared Function ChangedSettings() As List(Of String)
            Dim changed As New List(Of String)
            For Each settings In SettingsObjects()
                For Each p As SettingsProperty In settings.Properties
                    If Not Equals(settings(p.Name), DefaultOf(p)) Then changed.Add(p.Name & "=" & Convert.ToString(settings(p.Name)))
                Next
            Next
            changed.Sort(StringComparer.Ordinal)
            Return changed
        End Function

        Private Shared Sub ResetSettings(assembly As Assembly)
            For Each settings In SettingsObjects(assembly)
                For Each p As SettingsProperty In settings.Properties
                    If Not Equals(settings(p.Name), DefaultOf(p)) Then settings(p.Name) = DefaultOf(p)
                Next
            Next
        End Sub

        Private Shared Function DefaultOf(p As SettingsProperty) As Object
            Return TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(CStr(p.DefaultValue))
        End Function
    End Class

End Namespace
