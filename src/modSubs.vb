' Makes random ID codes from 0 to 100000 and counts the days a submission has been out, up to now
' when no return date is set.
Imports SJVars.clsShared
Module modSubs

    Public Function RandomIDCode() As Integer
        RandomIDCode = Rnd() * 100000
    End Function

    Public Function NumDaysOut(ByVal FirstDate As Date, ByVal LastDate As Date) As Integer

        On Error GoTo Failed_Proc

        'If lastdate = 0 then still out so count from firstdate to today
        If LastDate <= Date.FromOADate(0) Then
            NumDaysOut = Now.ToOADate - FirstDate.ToOADate
            Exit Function
        End If

        NumDaysOut = LastDate.ToOADate - FirstDate.ToOADate

        Exit Function

Failed_Proc:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Function

End Module
