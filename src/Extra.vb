' Gathers unrelated helpers in one module: registering a file extension with the Windows shell,
' opening a compiled help topic, a few public globals, converting UTM grid coordinates to latitude
' and longitude, and averaging a bitmap's colour. The UTM routine derives ellipsoid constants,
' iterates a footpoint latitude with the private radius and arc helpers, then applies series
' corrections for latitude and longitude. Apart from the public fields, the helpers share no
' state.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Math

Module Extra

#Region " Registry Functions "

    Private Declare Function RegCreateKey Lib "advapi32.dll" Alias "RegCreateKeyA" (ByVal hKey As IntPtr, ByVal lpSubKey As String, ByRef phkResult As IntPtr) As Integer
    Private Declare Function RegSetValue Lib "advapi32.dll" Alias "RegSetValueA" (ByVal hKey As IntPtr, ByVal lpSubKey As String, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As IntPtr) As Integer
    ''' <summary>
    ''' Writes three keys under &amp;H80000000, the HKEY_CLASSES_ROOT handle: a ProgID with its
    ''' description, the extension pointing at that ProgID, and the ProgID's Shell\Open\Command.
    ''' Each key is closed before the next is opened with the same handle variable. Return codes are
    ''' stored but never tested, so only exceptions reach the message box.
    ''' </summary>
    Public Sub AssociateVisLogFiles()
        Dim lResult As Integer
        Dim hKey As IntPtr
        Dim strKey As String
        Dim strVal As String
        Try
            strKey = "VisLog.UFFF"
            strVal = "VisLog Samformat"
            lResult = RegCreateKey(New IntPtr(&H80000000), strKey, hKey)
            lResult = RegSetValue(hKey, "", 1, strVal, 0)
            lResult = RegCloseKey(hKey)

            strKey = ".UFFF"
            strVal = "VisLog.UFFF"
            lResult = RegCreateKey(New IntPtr(&H80000000), strKey, hKey)
            lResult = RegSetValue(hKey, "", 1, strVal, 0)
            lResult = RegCloseKey(hKey)

            strKey = "VisLog.UFFF"
            ' Wrapping %1 in quotes makes the shell pass a path containing spaces as a single
            ' argument.
            strVal = Application.ExecutablePath() & " ""%1"""
            lResult = RegCreateKey(New IntPtr(&H80000000), strKey, hKey)
            lResult = RegSetValue(hKey, "Shell\Open\Command", 1, strVal, 260)
            lResult = RegCloseKey(hKey)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#End Region

#Region " Help Files "

    ''' <summary>
    ''' Builds the help file path from the startup folder and Help_Language, then opens topic strID.
    ''' On Error Resume Next means a missing file or a failed launch is ignored without any message.
    ''' </summary>
    Public Sub Show_NovoHelp(ByVal obj As Control, ByVal strID As String)

        On Error Resume Next

        Dim helpFile As String = Application.StartupPath & "\BurnTool_" & Help_Language & ".chm"
        ' Mono's Help.ShowHelp does nothing, so there the file and its topic go to the system's opener.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Process.Start("xdg-open", """ms-its:" & helpFile.Replace("\", "/") & "::/" & strID & """") Else Help.ShowHelp(obj, helpFile, HelpNavigator.TopicId, strID)

    End Sub

#End Region

#Region " Other "

    Public GeoAltitude As Single
    Public GE_Tilt As Single

    Public GE_ZoneNumber As String
    Public GE_ZoneLetter As String

#End Region

#Region " UTM to Lat / Long Conversion "
    ''' <summary>
    ''' Inverts the Transverse Mercator projection on the WGS 84 ellipsoid and returns degrees
    ''' through lat and lon. The zone letter only picks the hemisphere; the zone number fixes the
    ''' central meridian.
    ''' </summary>
    Public Sub getLatLong_UTM(ByVal utmXZone As Integer, ByVal utmYZone As String, ByVal easting As Double, ByVal northing As Double, ByRef lat As Double, ByRef lon As Double)
        ' convert UTM to latitude and longitude
        utmYZone = LCase(utmYZone)

        'WGS 84 projection
        Dim a As Double = 6378137.0
        Dim A0, b, A2, cosLat, A4, x, longrad, A6, ePrimeSq, A8, eSq, C As Double
        'flattening
        Dim flattening As Double = 0.0033528106647474805
        Dim latrad As Double
        Dim I As Integer
        Dim falseNorthing, longorigin As Double
        Dim invFlattening As Double = 1 / flattening
        ' With invFlattening = 1/f, this equals a·(1 − f), the semi-minor axis.
        b = a * (invFlattening - 1) / invFlattening
        eSq = EccentricitySquared(a, b)
        ePrimeSq = SecondEccentricitySquared(a, b)

        Dim sinLat, N1, R1, tanLat, M, Factor1, Factor2, Factor3, Factor4, Y As Double
        Dim n As Double = (a - b) / (a + b)
        ' Meridian arc series coefficients in the third flattening n, summed by MeridianArc.
        A0 = a * (1 - n + 5 * (n * n - n * n * n) / 4 + 81 * (n * n * n * n - n * n * n * n * n) / 64)
        A2 = 3 * a * (n - n ^ 2 + 7 * (n ^ 3 - n ^ 4) / 8 + 55 * n ^ 5 / 64) / 2
        A4 = 15 * a * (n * n - n * n * n + 3 * (n * n * n * n - n * n * n * n * n) / 4) / 16
        A6 = 35 * a * (n * n * n - n * n * n * n + 11 * (n * n * n * n * n) / 16) / 48
        A8 = 315 * a * (n * n * n * n - n * n * n * n * n) / 512

        falseNorthing = 0
        ' Lowercasing first lets "C" to "M" match as well. The comparison is ordinal on the whole
        ' string. Letters c to m give southern northings a 10,000,000 m offset, and removing it
        ' makes Y negative south of the equator.
        If utmYZone <= "m" And utmYZone >= "c" Then falseNorthing = 10000000.0
        ' because y values south of equator

        Y = (northing - falseNorthing) / 0.9996

        'iterate the footpoint latitude
        R1 = MeridionalRadius(a, eSq, 0)
        ' Y is the meridian arc length, found by taking away the offset and dividing by the 0.9996
        ' scale factor. The first guess divides it by the meridional radius at the equator. Each
        ' pass then moves latrad by the arc error divided by the local radius. The loop runs
        ' exactly six times, with no convergence test.
        latrad = Y / R1
        I = 0
        Do
            M = MeridianArc(A0, A2, A4, A6, A8, latrad)
            R1 = MeridionalRadius(a, eSq, latrad)
            latrad += (Y - M) / R1
            I += 1
        Loop While I <= 5

        R1 = MeridionalRadius(a, eSq, latrad)
        N1 = PrimeVerticalRadius(a, eSq, latrad)
        sinLat = Sin(latrad)
        cosLat = Cos(latrad)
        tanLat = sinLat / cosLat
        C = ePrimeSq * cosLat ^ 2
        'remove false easting
        x = easting - 500000
        ' The divisors are powers of the 0.9996 scale factor: 0.99920016 is its square, 0.99840096
        ' its fourth power and 0.99880048 its cube. Each one matches the power of x in its term,
        ' so x is in effect divided by the scale factor.
        M = tanLat / (2 * R1 * N1 * 0.9992001600000001)
        Factor1 = tanLat * (5 + 3 * tanLat ^ 2 + C - 4 * C ^ 2 - 9 * tanLat ^ 2 * C) / (24 * R1 * N1 ^ 3 * 0.9984009597440258)
        lat = latrad - x ^ 2 * M + x ^ 4 * Factor1

        Factor2 = 1 / (N1 * cosLat * 0.9996)
        Factor3 = (1 + 2 * tanLat ^ 2 + C) / (6 * N1 ^ 3 * cosLat * 0.9988004799360002)
        longrad = x * Factor2 - x ^ 3 * Factor3
        ' Central meridian of the zone. For example, zone 33 gives 33·6 − 183 = 15°. It is
        ' converted with 3.141593 as π, the same value used below to convert back.
        longorigin = (utmXZone * 6 - 183) * 3.141593 / 180
        lon = longorigin + longrad

        'convert lat and long to degrees
        lon = lon * 180 / 3.141593
        lat = lat * 180 / 3.141593
    End Sub

    ''' <summary>
    ''' Radius of curvature along the meridian, a(1−e²)/(1−e²sin²φ)^1.5. At φ = 0 it reduces to
    ''' a(1−e²).
    ''' </summary>
    Private Function MeridionalRadius(ByVal a As Double, ByVal eSq As Double, ByVal latrad As Double) As Double
        Return a * (1 - eSq) / Math.Pow(SqrtOneMinusESqSinSqLat(eSq, latrad), 3)
    End Function

    ''' <summary>
    ''' Radius of curvature in the prime vertical, a/√(1−e²sin²φ). It equals a at the equator.
    ''' </summary>
    Private Function PrimeVerticalRadius(ByVal a As Double, ByVal eSq As Double, ByVal latrad As Double) As Double
        Return a / Math.Sqrt(1 - eSq * Math.Pow(Math.Sin(latrad), 2))
    End Function

    ''' <summary>
    ''' Arc length from the equator to latrad, as a truncated sine series using the A0 to A8
    ''' coefficients computed in getLatLong_UTM.
    ''' </summary>
    Private Function MeridianArc(ByVal A0 As Double, ByVal A2 As Double, ByVal A4 As Double, ByVal A6 As Double, ByVal A8 As Double, ByVal latrad As Double) As Double
        Return A0 * latrad - A2 * Math.Sin(2 * latrad) + A4 * Math.Sin(4 * latrad) - A6 * Math.Sin(6 * latrad) + A8 * Math.Sin(8 * latrad)
    End Function

    Private Function EccentricitySquared(ByVal semiMajor As Double, ByVal semiMinor As Double) As Double
        Return 1 - Math.Pow(semiMinor, 2) / Math.Pow(semiMajor, 2)
    End Function

    Private Function SecondEccentricitySquared(ByVal semiMajor As Double, ByVal semiMinor As Double) As Double
        ' Second eccentricity squared, a²/b² − 1, which getLatLong_UTM uses to form C.
        Return Math.Pow(semiMajor, 2) / Math.Pow(semiMinor, 2) - 1
    End Function

    Private Function SqrtOneMinusESqSinSqLat(ByVal eSq As Double, ByVal latrad As Double) As Double
        Return Math.Sqrt(1 - eSq * Math.Pow(Math.Sin(latrad), 2))
    End Function

#End Region

#Region " Color "

    Public Class ColorMath
        'Note: Make the bitmap smaller 
        'to optimize the peformance (500x500) 
        Shared Function getDominantColor(ByVal bmp As Bitmap) As System.Drawing.Color

            'Used for tally 
            Dim rTotal As Integer
            Dim gTotal As Integer
            Dim bTotal As Integer

            Dim pixelColor As Color

            Dim total As Integer

            Dim w As Integer
            Dim h As Integer

            Try

                ' Stepping by 2 in both directions reads one pixel in four. A 500x500 bitmap, for
                ' example, reads 250·250 = 62,500 pixels.
                For w = 0 To bmp.Width - 1 Step 2
                    For h = 0 To bmp.Height - 1 Step 2
                        pixelColor = bmp.GetPixel(w, h)
                        rTotal += pixelColor.R
                        gTotal += pixelColor.G
                        bTotal += pixelColor.B
                        total += 1
                    Next
                Next

                'Calculate average 
                rTotal = CInt(rTotal / total)
                gTotal = CInt(gTotal / total)
                bTotal = CInt(bTotal / total)

                Return Color.FromArgb(rTotal, gTotal, bTotal)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "GetDominantColor")
            End Try

        End Function
    End Class

    'NOTE: If the GDI Bitmap.GetPixel 
    'method is too slow for you, there are faster 
    'methods available that use unmanaged code or 
    'marshal 
    'blocks of bitmap data to managed code first 
    'and then perform the pixel manipulations 

#End Region

End Module
