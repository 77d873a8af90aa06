''' <summary>
''' Latency: pads each fix to eleven depths, then moves every depth up by the latency's shift of
''' lines, taking event and other lines out and putting them back.
''' </summary>
Public Class LatencyTests

    Private Shared Function Pos(ByVal n As Integer, ByVal depths As String) As String
        Return "POS " & n & " 01:20:0" & n & " 05/03/19 LAT 27 28 12.3456 S LON 153 01 48.1234 E HDG 45.2 SPD 3.9 DIF (2) HGT 41.27 DPT " & depths & " HDP 0.9 SVS 12"
    End Function

    Private Shared Function Apply(ByVal latency As Integer, ByVal echosounders As String, ByVal lines As String()) As String()
        Dim fd As CeeStructures.FileDetails
        fd.echosounders = echosounders
        Dim shift As New Latency(latency, New ArrayList(lines), fd)
        shift.ApplyLatency()
        Return shift.FileList.Cast(Of String)().ToArray()
    End Function

    ''' <summary>The number of DPT lines after each POS line.</summary>
    Private Shared Function DepthsPerFix(ByVal lines As String()) As Integer()
        Dim counts As New List(Of Integer)
        For Each line As String In lines
            If line.StartsWith("POS") Then counts.Add(0)
            If line.StartsWith("DPT") Then counts(counts.Count - 1) += 1
        Next
        Return counts.ToArray()
    End Function

    <Fact>
    Public Sub EveryFixButTheLastIsPaddedToElevenDepths()
        Dim result As String() = Apply(0, "(HF Only)", {";H", Pos(1, "12.30"), "DPT 12.29", "DPT 12.28", Pos(2, "12.27"), "DPT 12.26", "DPT 12.25", Pos(3, "12.24"), "DPT 12.23"})
        Assert.Equal(New Integer() {11, 11, 1}, DepthsPerFix(result))
    End Sub

    ''' <summary>A TIDE line between two depths takes no depth of its own.</summary>
    <Fact>
    Public Sub ALineOtherThanADepthDoesNotMoveTheDualDepths()
        Dim lines As New List(Of String) From {";H", Pos(1, "12.30 12.85"), "DPT 12.29 12.84", "TIDE 1.23"}
        For d As Integer = 28 To 19 Step -1
            lines.Add("DPT 12." & d & " 12." & (d + 55))
        Next
        lines.Add(Pos(2, "12.18 12.73"))
        Dim result As String() = Apply(0, "(HF + LF)", lines.ToArray())
        Assert.Equal("TIDE 1.23", result(3))
        Assert.Equal("DPT  12.28  12.83", result(4))
        Assert.Equal("DPT  12.19  12.74", result(13))
    End Sub

    ''' <summary>A latency of 167 ms is a shift of one line; the first event falls within it.</summary>
    <Fact>
    Public Sub EventsAfterADroppedOneMoveUpByTheShift()
        Dim lines As New List(Of String) From {";H", Pos(1, "12.30"), "EVENT 1", "DPT 12.29", "DPT 12.28", "DPT 12.27", "EVENT 2"}
        For d As Integer = 26 To 19 Step -1
            lines.Add("DPT 12." & d)
        Next
        lines.Add(Pos(2, "12.18"))
        Dim result As String() = Apply(167, "(HF Only)", lines.ToArray())
        Assert.DoesNotContain("EVENT 1", result)
        Assert.Equal(4, Array.IndexOf(result, "EVENT 2"))
    End Sub

End Class
