' Stand-in for the simplex noise package from NuGet that form1 uses (its About box names it).
' No package of that name can be had here, so this is a small working replacement, written for
' this project from the public description of 2D simplex noise, with only the members form1 calls.
Namespace Global.SimplexNoise
    Public Class Noise
        Private Shared ReadOnly F2 As Double = 0.5 * (Math.Sqrt(3) - 1)
        Private Shared ReadOnly G2 As Double = (3 - Math.Sqrt(3)) / 6
        Private Shared ReadOnly gradX() As Integer = {1, -1, 1, -1, 1, -1, 0, 0}
        Private Shared ReadOnly gradY() As Integer = {1, 1, -1, -1, 0, 0, 1, -1}
        Private Shared perm() As Integer = MakePerm(0)
        Private Shared _seed As Integer = 0

        ''' <summary>
        ''' The seed of the noise field: a new seed gives a new field, the same seed the same one.
        ''' </summary>
        Public Shared Property Seed As Integer
            Get
                Return _seed
            End Get
            Set(value As Integer)
                _seed = value
                perm = MakePerm(value)
            End Set
        End Property

        ''' <summary>
        ''' 2D simplex noise at (x * scale, y * scale), as a pixel value from 0 to 255.
        ''' </summary>
        Public Shared Function CalcPixel2D(x As Integer, y As Integer, scale As Single) As Single
            Dim v As Double = Generate(x * scale, y * scale)
            Return CSng(Math.Max(0, Math.Min(255, (v + 1) * 127.5)))
        End Function

        Private Shared Function MakePerm(s As Integer) As Integer()
            Dim p(511) As Integer
            Dim r As New Random(s)
            For i As Integer = 0 To 255
                p(i) = i
            Next
            For i As Integer = 255 To 1 Step -1
                Dim j As Integer = r.Next(i + 1)
                Dim t As Integer = p(i) : p(i) = p(j) : p(j) = t
            Next
            For i As Integer = 0 To 255
                p(i + 256) = p(i)
            Next
            Return p
        End Function

        ' Sums the three corners of the simplex (triangle) that holds the point, each corner's
        ' gradient weighted by (0.5 - d^2)^4. The result lies in -1..1.
        Private Shared Function Generate(x As Double, y As Double) As Double
            Dim p() As Integer = perm
            Dim s As Double = (x + y) * F2
            Dim i As Integer = CInt(Math.Floor(x + s))
            Dim j As Integer = CInt(Math.Floor(y + s))
            Dim t As Double = (i + j) * G2
            Dim x0 As Double = x - (i - t)
            Dim y0 As Double = y - (j - t)
            Dim i1 As Integer = If(x0 > y0, 1, 0)
            Dim j1 As Integer = 1 - i1
            Dim ii As Integer = i And 255
            Dim jj As Integer = j And 255
            Return 70 * (Corner(p(ii + p(jj)), x0, y0) +
                         Corner(p(ii + i1 + p(jj + j1)), x0 - i1 + G2, y0 - j1 + G2) +
                         Corner(p(ii + 1 + p(jj + 1)), x0 - 1 + 2 * G2, y0 - 1 + 2 * G2))
        End Function

        Private Shared Function Corner(hash As Integer, x As Double, y As Double) As Double
            Dim t As Double = 0.5 - x * x - y * y
            If t < 0 Then Return 0
            t *= t
            Return t * t * (gradX(hash And 7) * x + gradY(hash And 7) * y)
        End Function
    End Class
End Namespace
