''' <summary>
''' Date and time helpers built on the Microsoft.VisualBasic DateAndTime functions. They provide
''' zero-padded text parts, same-period comparisons, week, day and month counts, a signed
''' elapsed-time string and Spanish date names. The part getters Dia, Mes, Hora, Minuto, Segundos
''' and Ano feed most other functions, which compare or join those strings. The counting functions
''' build candidate dates as day/month/year strings through CDate, and On Error Resume Next turns a
''' failed conversion into the end of a month. DiaSemana numbers weekdays from Monday = 1 to Sunday
''' = 7, and the week counters and TextoDiaSemana rely on that numbering.
''' </summary>
Module DateFunctions

    ''' <summary>
    ''' Seconds between the last two dates passed to DiferenciaTextoHoraMinutosSegundos. Each call
    ''' overwrites it before reading it, so it only holds the latest call's value.
    ''' </summary>
    Private TotalSegundos As Long

    ''' <summary>
    ''' Counts the weeks a month of Fecha spans. It starts at 1 and adds one for each week start
    ''' after day 1: Monday in Spanish mode, Sunday in English mode. For a 30-day month beginning on
    ''' a Wednesday, Spanish mode finds Mondays on 6, 13, 20 and 27 and returns 5.
    ''' </summary>
    Function NumeroSemanasMes(ByVal Fecha As Date, Optional ByVal LangTrueESFalseEN As Boolean = True) As Integer
        On Error Resume Next
        Dim Mes As Integer, Ano As Integer, NumeroDia As Integer, NumeroSemanas As Integer, Dia As Date, DiaS As Integer
        Mes = CInt(DateFunctions.Mes(Fecha))

        Ano = CInt(DateFunctions.Ano(Fecha))
        If LangTrueESFalseEN = True Then
            NumeroSemanas = 1

            ' Clears any earlier error so that the check inside the loop only reacts to this
            ' loop's CDate calls.
            Err.Clear()

            For NumeroDia = 1 To 31
                ' The string is built day first, so parsing follows the current culture's date
                ' order. A day past the month's end, such as 31 in a 30-day month, makes CDate
                ' fail, leaves Dia unchanged, and the next check ends the loop.
                Dia = CDate(NumeroDia & "/" & Mes & "/" & Ano)
                If Err.Number <> 0 Then Exit For
                DiaS = DiaSemana(Dia)
                ' Day 1 is excluded because week 1 already starts there, so a month that begins on
                ' a Monday still counts only 1 for that day.
                If DiaS = 1 And NumeroDia <> 1 Then
                    NumeroSemanas = NumeroSemanas + 1
                End If
                Err.Clear()
            Next NumeroDia
        Else
            NumeroSemanas = 1

            Err.Clear()

            For NumeroDia = 1 To 31
                Dia = CDate(NumeroDia & "/" & Mes & "/" & Ano)
                If Err.Number <> 0 Then Exit For
                DiaS = DiaSemana(Dia)
                ' Under DiaSemana's Monday-first numbering, 7 is Sunday.
                If DiaS = 7 And NumeroDia <> 1 Then
                    NumeroSemanas = NumeroSemanas + 1
                End If
                Err.Clear()
            Next NumeroDia
        End If

        Return CInt(NumeroSemanas)
    End Function


    ''' <summary>
    ''' Compares the zero-padded text parts, so seconds and fractions are ignored: 10:15:05 and
    ''' 10:15:59 on the same date are equal. And evaluates every part even after a mismatch.
    ''' </summary>
    Function MismoDiaHoraMinuto(ByVal Fecha1 As Date, ByVal Fecha2 As Date) As Boolean

        Dim Iguales As Boolean = False
        If DateFunctions.Dia(Fecha1) = DateFunctions.Dia(Fecha2) And _
           DateFunctions.Mes(Fecha1) = DateFunctions.Mes(Fecha2) And _
           DateFunctions.Ano(Fecha1) = DateFunctions.Ano(Fecha2) And _
           DateFunctions.Hora(Fecha1) = DateFunctions.Hora(Fecha2) And _
           DateFunctions.Minuto(Fecha1) = DateFunctions.Minuto(Fecha2) Then _
            Iguales = True


        Return Iguales

    End Function
    ''' <summary>
    ''' Same as MismoDiaHoraMinuto with seconds added; differences below one second still compare
    ''' equal.
    ''' </summary>
    Function MismoDiaHoraMinutoSegundo(ByVal Fecha1 As Date, ByVal Fecha2 As Date) As Boolean

        Dim Iguales As Boolean = False
        If DateFunctions.Dia(Fecha1) = DateFunctions.Dia(Fecha2) And _
           DateFunctions.Mes(Fecha1) = DateFunctions.Mes(Fecha2) And _
           DateFunctions.Ano(Fecha1) = DateFunctions.Ano(Fecha2) And _
           DateFunctions.Hora(Fecha1) = DateFunctions.Hora(Fecha2) And _
           DateFunctions.Minuto(Fecha1) = DateFunctions.Minuto(Fecha2) And _
           DateFunctions.Segundos(Fecha1) = DateFunctions.Segundos(Fecha2) Then _
            Iguales = True


        Return Iguales

    End Function

    ''' <summary>
    ''' Minutes and seconds are ignored, so 10:00 and 10:59 on the same date are equal.
    ''' </summary>
    Function MismoDiaHora(ByVal Fecha1 As Date, ByVal Fecha2 As Date) As Boolean
        Dim Iguales As Boolean = False
        If DateFunctions.Dia(Fecha1) = DateFunctions.Dia(Fecha2) And _
           DateFunctions.Mes(Fecha1) = DateFunctions.Mes(Fecha2) And _
           DateFunctions.Ano(Fecha1) = DateFunctions.Ano(Fecha2) And _
           DateFunctions.Hora(Fecha1) = DateFunctions.Hora(Fecha2) Then _
            Iguales = True


        Return Iguales
    End Function
    ''' <summary>
    ''' Only the years are compared, so any two dates in the same year are equal.
    ''' </summary>
    Function MismoAno(ByVal Fecha1 As Date, ByVal Fecha2 As Date) As Boolean
        Dim Iguales As Boolean = False
        If DateFunctions.Ano(Fecha1) = DateFunctions.Ano(Fecha2) Then _
            Iguales = True
        Return Iguales
    End Function
    ''' <summary>
    ''' Only the month number is compared, so March of one year and March of another year give True.
    ''' </summary>
    Function MismoMes(ByVal Fecha1 As Date, ByVal Fecha2 As Date) As Boolean
        Dim Iguales As Boolean = False
        If DateFunctions.Mes(Fecha1) = DateFunctions.Mes(Fecha2) Then _
            Iguales = True
        Return Iguales
    End Function

    ''' <summary>
    ''' Compares the calendar date only and ignores the time of day.
    ''' </summary>
    Function MismoDia(ByVal Fecha1 As Date, ByVal Fecha2 As Date) As Boolean

        Dim Iguales As Boolean = False
        If DateFunctions.Dia(Fecha1) = DateFunctions.Dia(Fecha2) And _
           DateFunctions.Mes(Fecha1) = DateFunctions.Mes(Fecha2) And _
           DateFunctions.Ano(Fecha1) = DateFunctions.Ano(Fecha2) Then _
            Iguales = True


        Return Iguales

    End Function
    ''' <summary>
    ''' Rebuilds the date from its day, month and year text, which drops the time. If CDate fails,
    ''' the error is swallowed and the function returns the Date default.
    ''' </summary>
    Function FechaSolo(ByVal Fecha As Date) As Date
        On Error Resume Next
        Return CDate(DateFunctions.Dia(Fecha) & "/" & DateFunctions.Mes(Fecha) & "/" & DateFunctions.Ano(Fecha))

    End Function

    Function ErrorDate(ByVal Fecha As Date) As Boolean
        On Error Resume Next

        Dim tmpFecha As Date = Fecha

        If Err.Number <> 0 Then
            Return True
        Else
            Return False

        End If
    End Function


    ''' <summary>
    ''' Unlike the other part getters, the year text is not padded.
    ''' </summary>
    Function Ano(ByVal Fecha As Date) As String
        On Error Resume Next
        Ano = CStr(DateAndTime.Year(Fecha))
    End Function

    ''' <summary>
    ''' Returns the day as two-digit text, so day 5 gives "05". Mes, Hora, Minuto and Segundos pad
    ''' the same way, which makes the string comparisons in the Mismo functions agree with numeric
    ''' ones.
    ''' </summary>
    Function Dia(ByVal Fecha As Date) As String
        On Error Resume Next
        Dim t As String
        t = CStr(DateAndTime.Day(Fecha))

        If Len(t) = 1 Then
            t = "0" & t
        End If

        Return t
    End Function

    ''' <summary>
    ''' Uses Monday-first numbering: Monday returns 1 and Sunday returns 7.
    ''' </summary>
    Function DiaSemana(ByVal Fecha As Date) As Integer
        On Error Resume Next
        Return DateAndTime.Weekday(Fecha, FirstDayOfWeek.Monday)
    End Function

    Function Mes(ByVal Fecha As Date) As String
        On Error Resume Next
        Dim t As String
        t = CStr(DateAndTime.Month(Fecha))
        If Len(t) = 1 Then
            t = "0" & t
        End If

        Return t
    End Function

    Function Hora(ByVal Fecha As Date) As String
        On Error Resume Next
        Dim t As String
        t = CStr(DateAndTime.Hour(Fecha))

        If Len(t) = 1 Then
            t = "0" & t
        End If
        Return t
    End Function

    Function Minuto(ByVal Fecha As Date) As String
        On Error Resume Next
        Dim t As String
        t = CStr(DateAndTime.Minute(Fecha))

        If Len(t) = 1 Then
            t = "0" & t
        End If
        Return t
    End Function

    Function Segundos(ByVal Fecha As Date) As String
        On Error Resume Next
        Dim t As String
        t = CStr(DateAndTime.Second(Fecha))

        If Len(t) = 1 Then
            t = "0" & t
        End If
        Return t
    End Function

    ''' <summary>
    ''' Formats the gap between two dates. Once the hour difference reaches 24 it returns whole days
    ''' as "Dias: n"; otherwise it returns "Tiempo: hh:mm:ss". When FechaMayor is earlier, the same
    ''' work runs on the swapped pair and a minus sign is added.
    ''' </summary>
    Function DiferenciaTextoHoraMinutosSegundos(ByVal FechaMenor As Date, ByVal FechaMayor As Date) As String
        On Error Resume Next
        ' Stored in the module field; its sign chooses between the forward and reversed branches.
        TotalSegundos = DateDiff(DateInterval.Second, FechaMenor, FechaMayor, FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1)
        If TotalSegundos >= 0 Then
            Dim m As Long, h As Long, TextoDias As String, RestoHoras As Long, RestoMinutos As Long, RestoSegundos As Long, TextoSegundos As String, TextoHoras As String, TextoMinutos As String
            m = DateDiff(DateInterval.Minute, FechaMenor, FechaMayor, FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1)
            h = DateDiff(DateInterval.Hour, FechaMenor, FechaMayor, FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1)
            If h >= 24 Then
                ' Integer division drops partial days, so 50 hours gives "Dias: 2".
                TextoDias = CStr(h \ 24)
                Return "Dias: " & TextoDias
            Else
                If TotalSegundos >= 3600 And TotalSegundos <= 86400 Then
                    RestoHoras = h
                    ' Minutes left after whole hours, then seconds left after whole minutes. For
                    ' 7510 seconds: m = 125 and h = 2, so RestoMinutos = 125 Mod 120 = 5 and
                    ' RestoSegundos = 7510 Mod 7500 = 10, giving 02:05:10.
                    RestoMinutos = m Mod (60 * h)
                    RestoSegundos = TotalSegundos Mod (60 * m)

                ElseIf TotalSegundos < 3600 And TotalSegundos >= 60 Then
                    RestoHoras = 0
                    ' For a gap under an hour: 754 seconds gives m = 12 and 754 Mod 720 = 34, so
                    ' the result is 00:12:34.
                    RestoMinutos = m
                    RestoSegundos = TotalSegundos Mod (60 * m)
                ElseIf TotalSegundos < 60 And TotalSegundos >= 0 Then
                    RestoHoras = 0
                    RestoMinutos = 0
                    ' Under a minute the seconds are used as they are, so 9 gives 00:00:09.
                    RestoSegundos = TotalSegundos
                End If
                ' The hour, minute and second texts each get a leading zero when they are one
                ' digit long.
                TextoHoras = CStr(RestoHoras)
                If Len(TextoHoras) = 1 Then
                    TextoHoras = "0" & TextoHoras
                End If
                TextoMinutos = CStr(RestoMinutos)
                If Len(TextoMinutos) = 1 Then
                    TextoMinutos = "0" & TextoMinutos
                End If
                TextoSegundos = CStr(RestoSegundos)
                If Len(TextoSegundos) = 1 Then
                    TextoSegundos = "0" & TextoSegundos
                End If
                Return "Tiempo: " & TextoHoras & ":" & TextoMinutos & ":" & TextoSegundos
            End If
        Else
            ' Recomputed with the arguments swapped so that the counts below come out positive.
            TotalSegundos = DateDiff(DateInterval.Second, FechaMayor, FechaMenor, FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1)
            Dim m As Long, h As Long, TextoDias As String, RestoHoras As Long, RestoMinutos As Long, RestoSegundos As Long, TextoSegundos As String, TextoHoras As String, TextoMinutos As String
            m = DateDiff(DateInterval.Minute, FechaMayor, FechaMenor, FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1)
            h = DateDiff(DateInterval.Hour, FechaMayor, FechaMenor, FirstDayOfWeek.Monday, FirstWeekOfYear.Jan1)

            If h >= 24 Then
                TextoDias = CStr(h \ 24)
                ' The minus sign is added as text; the day count itself is positive.
                Return "Dias: -" & TextoDias
            Else
                If TotalSegundos >= 3600 And TotalSegundos < 86400 Then
                    RestoHoras = h
                    RestoMinutos = m Mod (60 * h)
                    RestoSegundos = TotalSegundos Mod (60 * m)

                ElseIf TotalSegundos < 3600 And TotalSegundos >= 60 Then
                    RestoHoras = 0
                    RestoMinutos = m
                    RestoSegundos = TotalSegundos Mod (60 * m)
                ElseIf TotalSegundos < 60 And TotalSegundos >= 0 Then
                    RestoHoras = 0
                    RestoMinutos = 0
                    RestoSegundos = TotalSegundos
                End If
                TextoHoras = CStr(RestoHoras)
                If Len(TextoHoras) = 1 Then
                    TextoHoras = "0" & TextoHoras
                End If
                TextoMinutos = CStr(RestoMinutos)
                If Len(TextoMinutos) = 1 Then
                    TextoMinutos = "0" & TextoMinutos
                End If
                TextoSegundos = CStr(RestoSegundos)
                If Len(TextoSegundos) = 1 Then
                    TextoSegundos = "0" & TextoSegundos
                End If
                ' Formats the same way as the forward branch; a 754-second gap in reverse gives
                ' "Tiempo: -00:12:34".
                Return "Tiempo: -" & TextoHoras & ":" & TextoMinutos & ":" & TextoSegundos
            End If
        End If
    End Function

    ''' <summary>
    ''' Joins the padded hour and minute, so 9:05 gives "09:05".
    ''' </summary>
    Function TextoHoraMinutos(ByVal Fecha As Date) As String
        On Error Resume Next
        Dim h As String, m As String
        h = Hora(Fecha)
        m = Minuto(Fecha)
        Return h & ":" & m
    End Function
    Function TextoHoraMinutosSegundos(ByVal Fecha As Date) As String
        On Error Resume Next
        Dim h As String, m As String, s As String

        h = Hora(Fecha)
        m = Minuto(Fecha)
        s = Segundos(Fecha)

        Return h & ":" & m & ":" & s
    End Function

    ''' <summary>
    ''' Returns the week number of 31 December in Fecha's year, always in Spanish (Monday) mode.
    ''' </summary>
    Function NumeroSemanasAno(ByVal Fecha As Date) As Integer
        On Error Resume Next
        Return NumeroSemana(CDate("31/12/" & Ano(Fecha)), True)
    End Function


    ''' <summary>
    ''' Returns the ordinal day of Fecha by counting each valid date from 1 January through Fecha.
    ''' For example, 3 February gives 31 + 3 = 34.
    ''' </summary>
    Function NumeroDiaAno(ByVal Fecha As Date) As Integer
        On Error Resume Next

        Dim nd As Integer, NumMes As Integer, Dia As Integer, mxT As Date

        For NumMes = 1 To 12
            For Dia = 1 To 31
                ' A day past the month's end raises an error. The error is cleared so later checks
                ' see only new failures, and the loop moves on to the next month.
                mxT = CDate(Dia & "/" & NumMes & "/" & Ano(Fecha))
                If Err.Number <> 0 Then
                    Err.Clear()
                    Exit For
                Else
                    ' mxT is at midnight, so Fecha's own day is counted even when Fecha carries a
                    ' time.
                    If mxT <= Fecha Then
                        nd += 1
                    Else
                        ' The first date after Fecha ends the current month. Every later month
                        ' fails this test on day 1 and stops at once.
                        Exit For
                    End If
                End If
            Next Dia

        Next NumMes

        Return nd
    End Function


    ''' <summary>
    ''' Week of the year. It starts at 1 and adds one for every Monday (Spanish) or Sunday (English)
    ''' after 1 January up to Fecha. As in NumeroSemanasMes, a week start on 1 January is not
    ''' counted, since week 1 already begins there.
    ''' </summary>
    Function NumeroSemana(ByVal Fecha As Date, Optional ByVal LangTrueESFalseEN As Boolean = True) As Integer
        On Error Resume Next
        Dim nd As Integer, NumMes As Integer, Dia As Integer, mxT As Date
        If LangTrueESFalseEN = True Then

            ' Week 1 is counted from 1 January.
            nd += 1
            For NumMes = 1 To 12
                For Dia = 1 To 31
                    mxT = CDate(Dia & "/" & NumMes & "/" & Ano(Fecha))
                    If Err.Number <> 0 Then
                        Err.Clear()
                        Exit For
                    Else
                        If mxT <= Fecha Then
                            ' Example: if 1 January falls on a Wednesday and Fecha is 10 January,
                            ' only Monday 6 January adds a week, giving week 2.
                            If DiaSemana(mxT) = 1 And Not (NumMes = 1 And Dia = 1) Then
                                nd += 1
                            End If
                        Else
                            Exit For
                        End If
                    End If
                Next Dia

            Next NumMes
        Else
            nd += 1
            For NumMes = 1 To 12
                For Dia = 1 To 31
                    mxT = CDate(Dia & "/" & NumMes & "/" & Ano(Fecha))
                    If Err.Number <> 0 Then
                        Err.Clear()
                        Exit For
                    Else
                        If mxT <= Fecha Then
                            If DiaSemana(mxT) = 7 And Not (NumMes = 1 And Dia = 1) Then
                                nd += 1
                            End If
                        Else
                            Exit For
                        End If
                    End If
                Next Dia

            Next NumMes
        End If
        Return nd
    End Function

    ''' <summary>
    ''' Returns the number of days in Fecha's year by summing NumeroDiasMes month by month: 366 when
    ''' the year is divisible by 4, otherwise 365.
    ''' </summary>
    Function NumeroDiasAno(ByVal Fecha As Date) As Integer
        On Error Resume Next
        Dim H As Date, nd As Integer, m As Integer, nt As Integer, d As Integer
        For m = 1 To 12
            If m >= 0 And m <= 9 Then
                ' Pads the month to two digits before parsing, in the same day/month/year form
                ' used elsewhere.
                H = CDate("01/0" & CStr(m) & "/" & Ano(Fecha))
            Else
                H = CDate("01/" & CStr(m) & "/" & Ano(Fecha))
            End If
            nt = NumeroDiasMes(H)
            For d = 1 To nt
                nd += 1
            Next d
        Next m
        Return nd
    End Function

    ''' <summary>
    ''' Returns the number of days in Fecha's month from a fixed table.
    ''' </summary>
    Function NumeroDiasMes(ByVal Fecha As Date) As Integer
        On Error Resume Next
        Dim m As Integer, a As Integer, d As Integer, m4 As Integer
        Dim nd As Integer
        m = CInt(Mes(Fecha))
        a = CInt(Ano(Fecha))
        ' Any year divisible by 4 takes the table with a 29-day February; every other year takes
        ' the 28-day table.
        m4 = a Mod (4)
        If m4 = 0 Then
            Select Case m
                Case 1
                    nd = 31
                Case 2
                    nd = 29
                Case 3
                    nd = 31
                Case 4
                    nd = 30
                Case 5
                    nd = 31
                Case 6
                    nd = 30
                Case 7
                    nd = 31
                Case 8
                    nd = 31
                Case 9
                    nd = 30
                Case 10
                    nd = 31
                Case 11
                    nd = 30
                Case 12
                    nd = 31
            End Select
        Else
            Select Case m
                Case 1
                    nd = 31
                Case 2
                    nd = 28
                Case 3
                    nd = 31
                Case 4
                    nd = 30
                Case 5
                    nd = 31
                Case 6
                    nd = 30
                Case 7
                    nd = 31
                Case 8
                    nd = 31
                Case 9
                    nd = 30
                Case 10
                    nd = 31
                Case 11
                    nd = 30
                Case 12
                    nd = 31
            End Select

        End If
        Return nd

    End Function
    ''' <summary>
    ''' Builds a Spanish long date: weekday, day, month name and year. A Wednesday on day 7 of March
    ''' gives "Miercoles 07 de Marzo de " followed by the year.
    ''' </summary>
    Function TextoFecha(ByVal Fecha As Date) As String
        On Error Resume Next
        Dim ds As String, df As String, mf As String
        Dim d As String, m As String, a As String
        ' The weekday number and padded month text are held as strings and converted to Byte when
        ' passed to the name functions, so "03" becomes 3.
        ds = DiaSemana(Fecha)
        df = Dia(Fecha)
        mf = Mes(Fecha)
        a = Ano(Fecha)
        d = TextoDiaSemana(ds)
        m = TextoMes(mf)

        Return d & " " & df & " de " & m & " de " & a
    End Function
    ''' <summary>
    ''' 1 gives "Enero"; any value outside 1 to 12 matches no case and returns Nothing.
    ''' </summary>
    Function TextoMes(ByVal Mes1Hasta12 As Byte) As String

        Select Case (Mes1Hasta12 - 1)
            Case 0
                TextoMes = "Enero"
            Case 1
                TextoMes = "Febrero"
            Case 2
                TextoMes = "Marzo"
            Case 3
                TextoMes = "Abril"
            Case 4
                TextoMes = "Mayo"
            Case 5
                TextoMes = "Junio"
            Case 6
                TextoMes = "Julio"
            Case 7
                TextoMes = "Agosto"
            Case 8
                TextoMes = "Septiembre"
            Case 9
                TextoMes = "Octubre"
            Case 10
                TextoMes = "Noviembre"
            Case 11
                TextoMes = "Diciembre"
        End Select

    End Function
    ''' <summary>
    ''' 1 gives "Lunes", matching DiaSemana's Monday = 1; any value outside 1 to 7 returns Nothing.
    ''' </summary>
    Function TextoDiaSemana(ByVal Dia1Hasta7 As Byte) As String

        Select Case (Dia1Hasta7 - 1)
            Case 0
                TextoDiaSemana = "Lunes"
            Case 1
                TextoDiaSemana = "Martes"
            Case 2
                TextoDiaSemana = "Miercoles"
            Case 3
                TextoDiaSemana = "Jueves"
            Case 4
                TextoDiaSemana = "Viernes"
            Case 5
                TextoDiaSemana = "Sabado"
            Case 6
                TextoDiaSemana = "Domingo"
        End Select



    End Function

End Module
