' Shared helpers that write exception details to the trace output, format dates and amounts as
' strings, parse input, read a Dynamic Data filter's drop-down and redirect to an error page. A
' small id/text pair class for autocomplete results follows. Only logException reuses another
' helper (log); no state is shared.
Imports System.Web.DynamicData

Namespace G
Public Class Common
    Public Shared Sub log(ByVal msg As String)
        System.Diagnostics.Trace.WriteLine(msg)
    End Sub

    Public Shared Sub logException(ByVal ex As System.Exception)
        log(Now) ' date & time
        log("Error: " & ex.Message)
        log("Origen: " & ex.Source)
        log("Método: " & ex.TargetSite.ToString())
        log("StackTrace: " & ex.StackTrace)

        ' Splits the stack trace into lines and drops empty ones, so LastOrDefault gives its final
        ' line, or Nothing when there are none.
        Dim linesArray As String() = ex.StackTrace.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)

        log("Última línea: " & linesArray.LastOrDefault)
        log("-------")
    End Sub

    ''' <summary>
    ''' Adds the current hour, minute and second to fec but not milliseconds: fec at midnight with
    ''' the clock at 14:05:30 gives 14:05:30, and any time fec already has is added to.
    ''' </summary>
    Public Shared Function sumarHoraActualAFecha(ByVal fec As DateTime) As DateTime
        Dim ahora As DateTime = Now
        fec = fec.AddMinutes(ahora.Minute)
        fec = fec.AddHours(ahora.Hour)
        fec = fec.AddSeconds(ahora.Second)
        Return fec
    End Function

    Public Shared Function hoyASDDMMYY() As String
        Return Format(Today, "dd/MM/yy")
    End Function

    Public Shared Function hoyASDDMMYYYY() As String
        Return Format(Today, "dd/MM/yyyy")
    End Function

    Public Shared Function fechaASDDMMYYYY(ByVal fec As DateTime) As String
        Return Format(fec, "dd/MM/yyyy")
    End Function

    Public Shared Function fechaASDDMMYY(ByVal fec As DateTime) As String
        Return Format(fec, "dd/MM/yy")
    End Function

    Public Shared Function fechaASYYYYMMDD(ByVal fec As DateTime) As String
        Return Format(fec, "yyyyMMdd")
    End Function

    Public Shared Function formatoImporte(ByVal valor As Decimal) As String
        ' Rounds to two decimals with group separators, for example 1234.5 becomes 1,234.50 under
        ' a culture using comma grouping.
        Return Format(valor, "##,##0.00")
    End Function

    Public Shared Function isValidDate(ByVal str As String, ByRef dt As DateTime) As Boolean
        Return Date.TryParse(str, dt)
    End Function

    ''' <summary>
    ''' The filter's template must hold a DropDownList with ID DropDownList1, and CInt throws if its
    ''' selected value is not numeric.
    ''' </summary>
    Public Shared Function getValueOfDynamicFilter(ByVal f As QueryableFilterUserControl) As Integer
        Dim dd As System.Web.UI.WebControls.DropDownList = f.TemplateControl.FindControl("DropDownList1")
        Return CInt(dd.SelectedValue)
    End Function

    Public Shared Sub mostrarError(ByVal mensage As String, ByVal resp As System.Web.HttpResponse)
        ' The message is URL-encoded so that spaces and ampersands survive in the query string.
        resp.Redirect("error.asp?msg=" & System.Web.HttpUtility.UrlEncode(mensage))
    End Sub

    Public Shared Function TestNull(ByVal value As Object, ByVal defaultValue As Object) As Object
        If IsNothing(value) Then
            TestNull = defaultValue
        Else
            TestNull = value
        End If
    End Function

    Public Shared Function ConvertToDecimal(ByVal str As String) As Decimal
        ' In Visual Basic Nothing compares equal to "", so a Nothing input also returns 0.
        If str = "" Then
            ConvertToDecimal = 0
        Else
            ConvertToDecimal = Convert.ToDecimal(str)
        End If
    End Function
End Class

Public Class jsonAutocomplete
    Public id As Integer
    Public text As String

    Public Sub New(ByVal _id As Integer, ByVal _text As String)
        id = _id
        text = _text
    End Sub

    Public Sub New()

    End Sub
End Class
End Namespace
