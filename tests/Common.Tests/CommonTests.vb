' Calls G.Common as another program does. Dates and amounts follow the current culture, so each
' test that formats or parses them pins es-ES first.
Public Class CommonTests
    Implements IDisposable

    ''' <summary>
    ''' Captured before the constructor switches to es-ES, so that Dispose can put the thread back
    ''' as it was; xUnit builds a new instance for each test, so the switch and the restore wrap
    ''' every test.
    ''' </summary>
    Private ReadOnly culture As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly writer As New StringWriter()
    Private ReadOnly listener As New TextWriterTraceListener(writer)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        ' Trace.Listeners is process-wide, so Dispose removes this listener again; otherwise trace
        ' output from later tests would keep landing in this writer.
        Trace.Listeners.Add(listener)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Trace.Listeners.Remove(listener)
        Thread.CurrentThread.CurrentCulture = culture
    End Sub

    ''' <summary>
    ''' NoInlining keeps Inner and Outer as separate stack frames, so the assertion that the
    ''' last-line entry does not name Inner is checking the real stack.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Shared Sub Inner()
        Throw New InvalidOperationException("boom")
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Shared Sub Outer()
        Inner()
    End Sub

    <Fact>
    Public Sub Log_and_logException_write_to_the_trace_with_the_outermost_frame_last()
        G.Common.log("hello")
        Try
            Outer()
        Catch ex As InvalidOperationException
            G.Common.logException(ex)
        End Try
        ' StringSplitOptions.None keeps empty entries, so the indexes stay fixed: lines(0) is the
        ' logged text and lines(2) is the error message, while lines(1) is not checked.
        Dim lines As String() = writer.ToString().Split({Environment.NewLine}, StringSplitOptions.None)
        Assert.Equal("hello", lines(0))
        Assert.Equal("Error: boom", lines(2))
        ' Single fails unless exactly one line has this prefix; that line must name this test
        ' method and not Inner.
        Dim last As String = lines.Single(Function(l) l.StartsWith("Última línea: "))
        Assert.Contains("Log_and_logException_write_to_the_trace_with_the_outermost_frame_last", last)
        Assert.DoesNotContain("Inner", last)
        ' The split leaves an empty string after the final newline, so the last non-empty line is
        ' compared instead.
        Assert.Equal("-------", lines.Last(Function(l) l <> ""))
    End Sub

    <Fact>
    Public Sub SumarHoraActualAFecha_adds_the_time_of_day_without_milliseconds()
        Dim start As DateTime = Now
        ' Built from whole seconds only, like the result, so an equal second still falls inside
        ' the range.
        Dim before As New TimeSpan(start.Hour, start.Minute, start.Second)
        Dim result As DateTime = G.Common.sumarHoraActualAFecha(#3/7/2026#)
        Dim after As DateTime = Now
        Assert.Equal(#3/7/2026#, result.Date)
        Assert.Equal(0, result.Millisecond)
        Assert.InRange(result.TimeOfDay, before, after.TimeOfDay)
    End Sub

    <Fact>
    Public Sub Dates_as_text()
        Assert.Equal("07/03/26", G.Common.fechaASDDMMYY(#3/7/2026#))
        Assert.Equal("07/03/2026", G.Common.fechaASDDMMYYYY(#3/7/2026#))
        Assert.Equal("20260307", G.Common.fechaASYYYYMMDD(#3/7/2026#))
        ' A null provider means ParseExact uses the current culture, es-ES, so "/" here is that
        ' culture's date separator.
        Assert.Equal(Today, DateTime.ParseExact(G.Common.hoyASDDMMYY(), "dd/MM/yy", Nothing))
        Assert.Equal(Today, DateTime.ParseExact(G.Common.hoyASDDMMYYYY(), "dd/MM/yyyy", Nothing))
    End Sub

    <Fact>
    Public Sub FormatoImporte_gives_two_decimals_and_group_separators()
        ' 1234567.891 rounds to ,89 and es-ES groups thousands with ".".
        Assert.Equal("1.234.567,89", G.Common.formatoImporte(1234567.891D))
        Assert.Equal("0,50", G.Common.formatoImporte(0.5D))
    End Sub

    <Fact>
    Public Sub IsValidDate_parses_or_gives_MinValue()
        Dim dt As DateTime
        Assert.True(G.Common.isValidDate("07/03/2026", dt))
        Assert.Equal(#3/7/2026#, dt)
        ' A failed parse sets dt to MinValue, overwriting the date that the previous call stored.
        Assert.False(G.Common.isValidDate("not a date", dt))
        Assert.Equal(DateTime.MinValue, dt)
    End Sub

    <Fact>
    Public Sub TestNull_replaces_Nothing_only()
        Assert.Equal("default", G.Common.TestNull(Nothing, "default"))
        Assert.Same(DBNull.Value, G.Common.TestNull(DBNull.Value, "default"))
        Assert.Equal("x", G.Common.TestNull("x", "default"))
    End Sub

    <Fact>
    Public Sub ConvertToDecimal_gives_0_for_empty_text()
        Assert.Equal(0D, G.Common.ConvertToDecimal(""))
        Assert.Equal(0D, G.Common.ConvertToDecimal(Nothing))
        ' "12,5" reads as 12.5 only because es-ES uses the comma as its decimal separator.
        Assert.Equal(12.5D, G.Common.ConvertToDecimal("12,5"))
    End Sub

    ''' <summary>
    ''' The second case shows &amp;, = and # escaped as %26, %3d and %23.
    ''' </summary>
    <Theory>
    <InlineData("boom", "/error.asp?msg=boom")>
    <InlineData("a&b=c#d", "/error.asp?msg=a%26b%3dc%23d")>
    Public Sub MostrarError_redirects_to_the_error_page(ByVal mensage As String, ByVal location As String)
        Dim response As New HttpResponse(New StringWriter())
        Dim context As New HttpContext(New HttpRequest("", "http://localhost/", ""), response)
        Try
            G.Common.mostrarError(mensage, response)
        Catch ex As ThreadAbortException
            Thread.ResetAbort()
        End Try
        Assert.Equal(location, response.RedirectLocation)
    End Sub
End Class
