Imports System.Globalization
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Numbers as Globals.formatter writes them into every output file, and times as the error log
''' writes them.
''' </summary>
Public Class TextTests

    <Fact>
    Public Sub SmallValuesAreWrittenAsPlainDecimals()
        Assert.Equal("    0.00001", Globals.formatter(0.00001, 5, 5))
        Assert.Equal("0.00001", Globals.formatter(0.0000123, 1, 5))
    End Sub

    ''' <summary>The invariant culture writes a short time as "HH:mm", with no AM or PM.</summary>
    <Fact>
    Public Sub TheErrorLogKeepsTheMinutesOfATwentyFourHourTime()
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
            Log.logError(New Exception("time check"), "TextTests")
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim logPath As String = CStr(GetType(Log).GetField("logPath", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing))
        Dim entry As String() = File.ReadAllLines(logPath & "cydarel.log").Reverse().SkipWhile(Function(l) l <> "Error    : time check").ToArray()
        Assert.Matches("^Time     : [0-2][0-9]:[0-5][0-9]$", entry(1))
    End Sub

End Class
