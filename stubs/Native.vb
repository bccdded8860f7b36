' Stand-in for the game's .NET script host API: native calls (namespace GTA.Native). Every call
' goes into Host.Log with its arguments. Call(Of T) answers what Host.Natives holds for the
' name, or the default of T. Only the natives that the mod names in plain text and whose effect
' it reads back act on the world: SET_PED_INTO_VEHICLE, TASK_ENTER_VEHICLE, TASK_LEAVE_VEHICLE
' and SET_CLOCK_TIME.
Imports System.Globalization

Namespace GTA.Native

    Public Class Parameter
        Friend ReadOnly Value As Object

        Private Sub New(value As Object)
            Me.Value = value
        End Sub

        Public Shared Widening Operator CType(value As Integer) As Parameter
            Return New Parameter(value)
        End Operator

        Public Shared Widening Operator CType(value As Single) As Parameter
            Return New Parameter(value)
        End Operator

        Public Shared Widening Operator CType(value As Double) As Parameter
            Return New Parameter(value)
        End Operator

        Public Shared Widening Operator CType(value As Boolean) As Parameter
            Return New Parameter(value)
        End Operator

        Public Shared Widening Operator CType(value As String) As Parameter
            Return New Parameter(value)
        End Operator

        Public Shared Widening Operator CType(value As Model) As Parameter
            Return New Parameter(value)
        End Operator

        Public Shared Widening Operator CType(value As Ped) As Parameter
            Return New Parameter(value)
        End Operator

        Public Shared Widening Operator CType(value As Vehicle) As Parameter
            Return New Parameter(value)
        End Operator

        Public Overrides Function ToString() As String
            If TypeOf Value Is String Then Return """" & CStr(Value) & """"
            Return Convert.ToString(Value, CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class Pointer
        ''' <summary>
        ''' The type is ignored and no value is held, so a native can give nothing back through this
        ''' Pointer, unlike the game's, which holds the value the native writes.
        ''' </summary>
        Public Sub New(type As Type)
        End Sub
    End Class

    Public NotInheritable Class [Function]
        Public Shared Sub [Call](name As String, ParamArray arguments As Parameter())
            Host.Write(name & "(" & String.Join(", ", arguments.Select(Function(a) If(a Is Nothing, "Nothing", a.ToString()))) & ")")
            Select Case name
                Case "SET_PED_INTO_VEHICLE", "TASK_ENTER_VEHICLE"
                    World.Seat(DirectCast(arguments(0).Value, Ped), DirectCast(arguments(1).Value, Vehicle), VehicleSeat.Driver)
                Case "TASK_LEAVE_VEHICLE"
                    Dim ped = DirectCast(arguments(0).Value, Ped)
                    World.Unseat(ped)
                    ped.Position = New Vector3(Convert.ToSingle(arguments(1).Value), Convert.ToSingle(arguments(2).Value), Convert.ToSingle(arguments(3).Value))
                Case "SET_CLOCK_TIME"
                    World.Now = World.Now.Date.AddHours(Convert.ToInt32(arguments(0).Value)).AddMinutes(Convert.ToInt32(arguments(1).Value))
            End Select
        End Sub

        Public Shared Function [Call](Of T)(name As String, ParamArray arguments As Parameter()) As T
            [Call](name, arguments)
            Dim value As Object = Nothing
            If Host.Natives.TryGetValue(name, value) Then Return CTypeDynamic(Of T)(value)
            Return Nothing
        End Function
    End Class

End Namespace
