''' <summary>
''' Checks SchedLibClient.TimeCheckingValid against a Monday-to-Friday plan: inside the window it
''' answers True with the seconds left, outside it answers False with the seconds to the next start,
''' and an inactive plan allows any moment with -1 for both. FromNow turns expected values into
''' durations from the call, and each is allowed 1 s either way because the clock moves during the
''' test.
''' </summary>
Public Class TimePlanTests

    ' Monday to Friday, 08:00:00 to 18:00:00.
    Private Shared Function Workdays() As AppSettingsScheduler
        Return New AppSettingsScheduler With {.TimePlanActive = True, .TimePlanList = "08:00:00;18:00:00;1;1;1;1;1;0;0;" & vbNewLine}
    End Function

    ' Durations count from the call: seconds from the scan instant (moved on by 1 s) plus its
    ' distance to Now.
    Private Shared Function FromNow(ByVal pScan As DateTime, ByVal pSeconds As Long) As Long
        ' For the 17:00 scan, 3599 + (scan + 1 s − Now) is the number of seconds from Now to
        ' 18:00.
        Return pSeconds + DateDiff(DateInterval.Second, Now(), pScan.AddSeconds(1))
    End Function

    <Fact>
    Public Sub InsideTheWindowGivesTheSecondsLeft()
        Dim lScan As New DateTime(2026, 12, 16, 17, 0, 0) ' a Wednesday
        Dim lNext, lLeft As Long
        Assert.True(SchedLibClient.TimeCheckingValid(True, Workdays(), lScan, lNext, lLeft))
        Assert.InRange(lLeft, FromNow(lScan, 3599) - 1, FromNow(lScan, 3599) + 1)
    End Sub

    <Fact>
    Public Sub OutsideTheWindowGivesTheNextStart()
        Dim lScan As New DateTime(2026, 12, 16, 19, 0, 0) ' Wednesday evening: Thursday 08:00 is next
        Dim lNext, lLeft As Long
        Assert.False(SchedLibClient.TimeCheckingValid(True, Workdays(), lScan, lNext, lLeft))
        Assert.InRange(lNext, FromNow(lScan, 13 * 3600 - 1) - 1, FromNow(lScan, 13 * 3600 - 1) + 1)
    End Sub

    <Fact>
    Public Sub ADaySwitchedOffIsOutside()
        Dim lScan As New DateTime(2026, 12, 19, 10, 0, 0) ' a Saturday: Monday 08:00 is next
        Dim lNext, lLeft As Long
        Assert.False(SchedLibClient.TimeCheckingValid(True, Workdays(), lScan, lNext, lLeft))
        ' Saturday 10:00 to Monday 08:00 is 46 h, just as Wednesday 19:00 to Thursday 08:00 above
        ' is 13 h.
        Assert.InRange(lNext, FromNow(lScan, 46 * 3600 - 1) - 1, FromNow(lScan, 46 * 3600 - 1) + 1)
    End Sub

    <Fact>
    Public Sub NoActivePlanAlwaysAllows()
        Dim lNext, lLeft As Long
        Dim lProfile As AppSettingsScheduler = Workdays()
        lProfile.TimePlanActive = False
        Assert.True(SchedLibClient.TimeCheckingValid(True, lProfile, New DateTime(2026, 12, 19, 10, 0, 0), lNext, lLeft))
        Assert.Equal(-1L, lNext)
        Assert.Equal(-1L, lLeft)
    End Sub

End Class
