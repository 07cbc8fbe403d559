''' <summary>
''' Reads what the preview needs from train.dat: the handle's notches, the acceleration curves and
''' the brake's deceleration. Sections are matched in any case, and ";" starts a comment.
''' </summary>
Public Class TrainParser
    Public PowerNotches As Integer = 0
    Public BrakeNotches As Integer = 0
    ' Deceleration in km/h/s, the first value of #PERFORMANCE.
    Private Deceleration As Double = 0
    ' One line of #ACCELERATION per power notch: a0, a1, v1, v2.
    Private Acceleration As New List(Of Double())
    ''' <summary>
    ''' The text before the first #MOTOR_ section, or all of it when there is none.
    ''' </summary>
    Public PrecedingLines As String

    Public Sub New(ByVal Text As String)
        Dim MotorStart As Integer = Text.ToUpper.IndexOf("#MOTOR_")
        PrecedingLines = If(MotorStart < 0, Text, Text.Substring(0, MotorStart))
        Dim Section As String = ""
        Dim LineInSection As Integer = 0
        For Each Line As String In Split(Text, ZDMUtilty.Utilty.GetNewLine(Text))
            If Line.Contains(";") Then Line = Line.Substring(0, Line.IndexOf(";"))
            Line = Line.Trim
            If Line = "" Then Continue For
            If Line.StartsWith("#") Then
                Section = Line.ToUpper
                LineInSection = 0
                Continue For
            End If
            LineInSection += 1
            If Section <> "#HANDLE" And Section <> "#PERFORMANCE" And Section <> "#ACCELERATION" Then Continue For
            Dim Values As Double() = Line.Split(",").Select(Function(Value) Double.Parse(Value.Trim, Globalization.CultureInfo.InvariantCulture)).ToArray
            Select Case Section
                Case "#HANDLE"
                    If LineInSection = 2 Then PowerNotches = Values(0)
                    If LineInSection = 3 Then BrakeNotches = Values(0)
                Case "#PERFORMANCE"
                    If LineInSection = 1 Then Deceleration = Values(0)
                Case "#ACCELERATION"
                    Acceleration.Add(Values)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' km/h/s at Speed (km/h). Power notch n follows its #ACCELERATION line (the last line for
    ''' notches beyond them); a brake notch gives a share of the deceleration; N gives 0.
    ''' </summary>
    Public Function GetAcceleration(ByVal Notch As Integer, ByVal Speed As Double) As Double
        If Notch < 0 Then Return -(Deceleration * Math.Abs(Notch) / BrakeNotches)
        If Notch = 0 Or Acceleration.Count = 0 Then Return 0
        Dim Curve As Double() = Acceleration(Math.Min(Notch, Acceleration.Count) - 1)
        Dim A0 As Double = Curve(0), A1 As Double = Curve(1), V1 As Double = Curve(2), V2 As Double = Curve(3)
        If Speed < V1 Then Return A0 + (A1 - A0) * Speed / V1
        If Speed <= V2 Then Return A1 * V1 / Speed
        Return A1 * V1 * V2 / Speed ^ 2
    End Function
End Class
