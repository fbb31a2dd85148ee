Module SunCalculations

    ' The calculations below are for calculating the rise and set times of the sun. They work from certain assumptions but seem to be close enough....

    Public Sub Get_Sun_Times()
        Dim Settings As String
        ' Read on every run, so a scheduler that runs past midnight or a clock change uses today's
        ' day and offset.
        tz = OffsetFromGMT()
        yday = System.DateTime.Now.DayOfYear
        If System_Longitude <> "" Then
            ' Val returns 0 for text that does not start with a number.
            lon = Val(System_Longitude)
        Else
            lon = 0
        End If
        If System_Latitude <> "" Then
            lat = Val(System_Latitude)
        Else
            lat = 52
        End If
        Settings = "Latitude " & Math.Round(lat, 2)
        Settings = Settings & ", Longitude " & Math.Round(lon, 2)
        Settings = Settings & ", Offset from GMT " & tz
        Sun_Settings_String = Settings
        ' Reset before each run, because CalcRiseSet only ever sets this flag to False.
        Sun_Times_Valid = True
        isRise = True
        CalcRiseSet(isRise)
        Sun_Rise_Time = RiseTime()
        If Sun_Times_Valid = False Then Exit Sub
        isRise = False
        CalcRiseSet(isRise)
        Sun_Set_Time = SetTime()
        If Sun_Times_Valid = False Then Exit Sub
    End Sub

    Dim thisTime As Date = DateTime.Now ' Or whatever time the calculation should be based on
    Dim year As Integer = DateTime.Now.Year ' Year
    Dim month As Integer = DateTime.Now.Month ' Month
    Dim mday As Integer = DateTime.Now.Day ' Day of Month
    Dim lat As Double = 51 'Change to your latitude
    Dim lon As Double = -1.2 ' Longitude (negative is west this side of GMT, positive is east)
    Dim A, B, C, D, E, F, G, J, K, L, M, P, Q, S, T, U, V As Double
    Dim hour, min, SNhour, SNmin As Integer
    Dim Rhour, Shour, Rmin, Smin As String
    ''' <summary>
    ''' Set when the module is first used and again by each Get_Sun_Times, like yday below.
    ''' </summary>
    Dim tz As Integer = OffsetFromGMT() ' Offset from GMT 
    Dim yday As Integer = (System.DateTime.Now.DayOfYear) ' Day of the year between Jan 1 and Dec 31
    Dim isRise As Boolean = True

    Private R As Double = -0.054528
    Private Sub CalcRiseSet(ByVal isRise As Boolean)
        A = Math.PI / 2
        B = Math.PI
        C = 3 * A
        D = 2 * Math.PI
        E = lat * B / 180
        F = lon * B / 180
        G = tz * D / 24
        If isRise = True Then
            J = A
        Else
            J = C
        End If
        K = yday + (J - F) / D
        L = (K * 0.017202) - 0.0574039
        M = L + (0.0334405 * Math.Sin(L))
        M = M + 4.93289 + (0.000349066 * Math.Sin(2 * L))
        M = norm(M, D)
        ' Nudges M off an exact multiple of π/2, where Cos(M) is zero and the tangent below is
        ' undefined.
        If (M / (A)) - Int(M / A) = 0 Then
            M = M + 4.84814 * (10 ^ -6)
        End If
        P = Math.Sin(M) / Math.Cos(M)
        P = Math.Atan2(0.91746 * P, 1)
        ' Atan2 with x = 1 returns only -π/2 to π/2, so P is shifted into the same quadrant as M.
        If (M > C) Then
            P = P + D
        ElseIf (M > A) Then
            P = P + B
        End If
        Q = 0.39782 * Math.Sin(M)
        Q = Q / Math.Sqrt(-Q * Q + 1)
        Q = Math.Atan2(Q, 1)
        S = R - (Math.Sin(Q) * Math.Sin(E))
        S = S / (Math.Cos(Q) * Math.Cos(E))
        ' Beyond ±1 the hour-angle cosine has no solution, so the sun does not cross the horizon
        ' that day at this latitude.
        If (Math.Abs(S) > 1) Then
            Sun_Times_Valid = False
            Exit Sub
        ElseIf (Math.Abs(S) < -1) Then
            Sun_Times_Valid = False
            Exit Sub
        End If
        ' S/Sqrt(1-S²) fed to Atan2 gives Asin(S), and A minus that is Acos(S); for S = 0 the hour
        ' angle is π/2, six hours.
        S = S / Math.Sqrt(-S * S + 1)
        S = A - Math.Atan2(S, 1)
        If isRise Then
            ' A rise falls before local noon, so its hour angle is measured back from 2π.
            S = D - S
        End If
        T = S + P - (0.0172028 * K) - 1.73364
        U = T - F
        ' U stays in GMT; V adds the local offset, and only V's hour and minute reach RiseTime and
        ' SetTime.
        V = U + G
        U = norm(U, D)
        V = norm(V, D)
        ' Radians to hours: π becomes 12.
        U = U * (24 / D)
        V = V * (24 / D)
        hour = CInt(Int(U))
        U = (U - hour) * 60
        min = CInt(Int(U))
        U = (U - min) * 60
        hour = CInt(Int(V))
        min = CInt(Int((V - hour) * 60))
    End Sub

    Private Function RiseTime() As String
        Rhour = FormatHour()
        Rmin = FormatMin()
        Return Rhour & ":" & Rmin & ":00"
    End Function

    Private Function SetTime() As String
        Shour = FormatHour()
        Smin = FormatMin()
        Return Shour & ":" & Smin & ":00"
    End Function

    Public Function OffsetFromGMT() As Integer
        Dim tinT As Integer

        Dim t As DateTime = System.DateTime.Now
        Dim u As DateTime = System.DateTime.UtcNow
        ' The two clock reads are a few ticks apart, so the difference is rounded to whole minutes;
        ' "+01:00" would otherwise read as 00:59:59.99.
        Dim v = TimeSpan.FromMinutes(Math.Round((t - u).TotalMinutes))
        Dim tstr As String = v.ToString
        ' Keeps the text before the first colon, so "-05:00:00" gives -5 and a half-hour offset
        ' loses its minutes.
        Dim tstr2 As String = Left(tstr, InStr(tstr, ":") - 1)

        tinT = CInt(tstr2)
        Return tinT

    End Function

    ''' <summary>
    ''' Brings a into [0, b); norm(-1, 2π) is about 5.283. b must be positive or the loops never
    ''' end.
    ''' </summary>
    Public Function norm(ByVal a As Double, ByVal b As Double) As Double

        While a < 0
            a = a + b
        End While
        While a >= b
            a = a - b
        End While
        Return a
    End Function

    Public Function FormatMin() As String
        ''Need to format the string output for 10 11 etc
        If min = 0 Then
            FormatMin = "00"
        ElseIf min = 1 Then
            FormatMin = "01"
        ElseIf min = 2 Then
            FormatMin = "02"
        ElseIf min = 3 Then
            FormatMin = "03"
        ElseIf min = 4 Then
            FormatMin = "04"
        ElseIf min = 5 Then
            FormatMin = "05"
        ElseIf min = 6 Then
            FormatMin = "06"
        ElseIf min = 7 Then
            FormatMin = "07"
        ElseIf min = 8 Then
            FormatMin = "08"
        ElseIf min = 9 Then
            FormatMin = "09"
        Else
            FormatMin = min.ToString
        End If
    End Function

    Public Function FormatHour() As String
        ''Need to format the string output for 10 11 etc
        If hour < 10 Then
            FormatHour = "0" & hour
        Else
            FormatHour = hour.ToString
        End If
    End Function

    Public Function FormatSNMin() As String
        ''Need to format the string output for 10 11 etc
        If SNmin = 0 Then
            FormatSNMin = "00"
        ElseIf SNmin = 1 Then
            FormatSNMin = "01"
        ElseIf SNmin = 2 Then
            FormatSNMin = "02"
        ElseIf SNmin = 3 Then
            FormatSNMin = "03"
        ElseIf SNmin = 4 Then
            FormatSNMin = "04"
        ElseIf SNmin = 5 Then
            FormatSNMin = "05"
        ElseIf SNmin = 6 Then
            FormatSNMin = "06"
        ElseIf SNmin = 7 Then
            FormatSNMin = "07"
        ElseIf SNmin = 8 Then
            FormatSNMin = "08"
        ElseIf SNmin = 9 Then
            FormatSNMin = "09"
        Else
            FormatSNMin = SNmin.ToString
        End If
    End Function

End Module
