''' <summary>
''' Redlich–Kwong equation of state p = RT/(v − b) − a/(√T·v(v + b)) on the shared base state: the
''' base constructors and setters call these overrides to fill in whichever of pressure, temperature
''' or volume is not given. Alpha stays 1 because the temperature factor is applied as √T inside
''' each solver.
''' </summary>
Public NotInheritable Class RedlichKwong
    Inherits CubicEOS


#Region "Constructors"
    ''' <remarks>
    ''' Calculate Volume in the constructor.
    ''' </remarks>
    Public Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal temperature As Numerics.SI.Temperature, _
                   ByVal critPressure As Numerics.SI.Pressure, ByVal critTemperature As Numerics.SI.Temperature, _
                   ByVal acentric As Double)
        MyBase.new(pressure, temperature, critPressure, critTemperature, acentric)
    End Sub

    Public Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal volume As Numerics.SI.Volume, _
                   ByVal critPressure As Numerics.SI.Pressure, ByVal critTemperature As Numerics.SI.Temperature, _
                   ByVal acentric As Double)
        MyBase.new(pressure, volume, critPressure, critTemperature, acentric)
    End Sub

    Public Sub New(ByVal temperature As Numerics.SI.Temperature, ByVal volume As Numerics.SI.Volume, _
                   ByVal critPressure As Numerics.SI.Pressure, ByVal critTemperature As Numerics.SI.Temperature, _
                   ByVal acentric As Double)
        MyBase.new(temperature, volume, critPressure, critTemperature, acentric)
    End Sub
#End Region


#Region "Overrides"

    Friend Overrides Function getA() As Double
        ' Tc is raised to 2.5, not 2, to pair with the √T divisor in the solvers; no Alpha
        ' correction is applied.
        getA = 0.42748 * Math.Pow(R(0), 2.0) * Math.Pow(MyTc(0), 2.5) / MyPc(0)
    End Function
    Friend Overrides Function getB() As Double
        getB = 0.08664 * R(0) * MyTc(0) / MyPc(0)
    End Function

    Friend Overrides Function getAlpha() As Double
        Return 1.0
    End Function

    Friend Overrides Sub SolveForTemperature()
        Dim v As Double = MyVolume(0)(0)
        Dim temp As Double
        ' √T reads the temperature from before this solve, so the result only holds once the base
        ' repeat loop finds the temperature unchanged.
        temp = Math.Sqrt(MyTemperature(0)) * v * (v + B)
        temp = A / temp
        temp += MyPressure(0)
        temp *= (v - B) / R(0)
        MyTemperature = New Numerics.SI.Temperature(temp)
    End Sub

    Friend Overrides Sub SolveForPressure()
        Dim v As Double = MyVolume(0)(0)
        Dim temp As Double
        temp = Math.Sqrt(MyTemperature(0)) * v * (v + B)
        temp = A / temp
        Dim temp2 As Double
        temp2 = R(0) * MyTemperature(0) / (v - B)
        MyPressure = New Numerics.SI.Pressure(temp2 - temp)
    End Sub

    Friend Overrides Sub SolveForVolume()
        Dim Tr As Double = ReducedTemperature
        Dim pr As Double = ReducedPressure
        ' Cubic in z = pv/RT written in reduced Pr and Tr: z³ − z² + a1·z + a0 = 0; 0.007506 and
        ' 0.03704 match 0.08664² and 0.42748·0.08664. As Pr nears zero, a0 and a1 vanish and z³ −
        ' z² = 0 has largest root 1, which gives the ideal-gas volume RT/p.
        Dim a0 As Double = -0.03704 * Math.Pow(pr, 2.0) / Math.Pow(Tr, 3.5)
        Dim a1 As Double = 0.42748 / Math.Pow(Tr, 1.5)
        a1 -= 0.08664
        a1 -= 0.007506 * pr / Tr
        a1 *= pr / Tr

        Dim a2 As Double = -1.0
        Dim roots(0 To 2) As Double
        Support.Cubic(a2, a1, a0, roots)
        ' The largest real root is the vapour z; v = zRT/p.
        MyVolume(0) = New Numerics.SI.Volume(roots.Max() * R(0) * MyTemperature(0) / MyPressure(0))
    End Sub
#End Region

End Class
