' Stand-in for the elevation web service that the borehole editor's Get elevations asks.
' Usage: ElevationService PORT TABLEFILE [MAXREQUESTS]
' Listens on http://127.0.0.1:PORT/ and answers ?x=lon&y=lat&units=meters&output=xml with an XML
' document whose <Elevation> is the inverse-distance weighted elevation of the table's points
' (TABLEFILE: one "lon lat elevation" line a point). It stops after MAXREQUESTS requests (default 1000).
Imports System.Globalization
Imports System.Net

Public Module ElevationService

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: ElevationService PORT TABLEFILE [MAXREQUESTS]")
            Return 2
        End If
        Dim table As New List(Of Double())
        For Each line As String In IO.File.ReadAllLines(args(1))
            Dim f() As String = line.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length >= 3 AndAlso Not f(0).StartsWith("#") Then table.Add({Double.Parse(f(0), Inv), Double.Parse(f(1), Inv), Double.Parse(f(2), Inv)})
        Next
        Dim left As Integer = If(args.Length > 2, Integer.Parse(args(2)), 1000)
        Using listener As New HttpListener
            listener.Prefixes.Add("http://127.0.0.1:" & Integer.Parse(args(0)) & "/")
            listener.Start()
            Do While left > 0
                Dim ctx As HttpListenerContext = listener.GetContext()
                left -= 1
                Dim x, y As Double
                Dim body As String
                If table.Count > 0 AndAlso Double.TryParse(ctx.Request.QueryString("x"), NumberStyles.Float, Inv, x) AndAlso Double.TryParse(ctx.Request.QueryString("y"), NumberStyles.Float, Inv, y) Then
                    body = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & "<Elevation_Query x=""" & x.ToString(Inv) & """ y=""" & y.ToString(Inv) & """><Elevation>" &
                           Elevation(table, x, y).ToString("0.###", Inv) & "</Elevation><Units>Meters</Units></Elevation_Query>"
                    ctx.Response.ContentType = "text/xml"
                Else
                    ctx.Response.StatusCode = 400
                    body = "x and y must be numbers (and the table must hold points)"
                End If
                Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(body)
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.Close()
            Loop
        End Using
        Return 0
    End Function

    ' Inverse-distance weighting (power 2) over all points; a point of the table itself gives its own elevation.
    Public Function Elevation(ByVal table As List(Of Double()), ByVal x As Double, ByVal y As Double) As Double
        Dim sum, weights As Double
        For Each p As Double() In table
            Dim d2 As Double = (p(0) - x) ^ 2 + (p(1) - y) ^ 2
            If d2 < 0.000000000001 Then Return p(2)
            sum += p(2) / d2
            weights += 1 / d2
        Next
        Return sum / weights
    End Function

End Module
