''' <remarks>Assumes
''' 1. Perfect gas laws of Bolye and Charles.
''' 2. ChemicalAmount = 1 mole.
'''For any Gas, T, p, v are constants. To provide the same state conditions, two of the variables are 
'''needed, and depending on what those two variables are: 3 solutions are possible.
'''This class provides 3 class constructors to solve for the the particular solution for other parameters.
'''pv = RT
'''</remarks>
Public NotInheritable Class IdealGas

    ' Stores the current Properties of the Gas.
    Private MyTemperature As Numerics.SI.Temperature
    Private MyPressure As Numerics.SI.Pressure
    Private MyVolume As Numerics.SI.Volume
    ''' <summary>
    ''' Defaults to one mole; the Moles setter and the Isochoric volume setter change it.
    ''' </summary>
    Private MyMoles As New Numerics.SI.ChemicalAmount(1.0)

#Region "Constructors"

    ''' <summary>
    ''' No range check is made on the inputs in these constructors.
    ''' </summary>
    Public Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal temperature As Numerics.SI.Temperature)
        MyPressure = pressure
        MyTemperature = temperature
        ' Example: 1 mol at 273.15 K and 101325 Pa gives about 0.0224 m³.
        MyVolume = SolveForVolume()
    End Sub

    Public Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal volume As Numerics.SI.Volume)
        MyPressure = pressure
        MyVolume = volume
        MyTemperature = SolveForTemperature()
    End Sub

    Public Sub New(ByVal temperature As Numerics.SI.Temperature, ByVal volume As Numerics.SI.Volume)
        MyTemperature = temperature
        MyVolume = volume
        MyPressure = SolveForPressure()
    End Sub
#End Region


    ''' <summary>
    ''' Gets Current Temperature.
    ''' </summary>
    ''' <returns>The Temperature</returns>
    Public ReadOnly Property [Temperature]() As Numerics.SI.Temperature
        Get
            Return MyTemperature
        End Get
    End Property

    ''' <summary>
    ''' Sets Current Temperature per constraint specified. 
    ''' <list type="bullet">
    ''' <item>Constraint.Isobaric - Current Values at Pressure; Volume adjusted</item>
    ''' <item>Constraint.Isochoric - Current Values at Volume; Pressure adjusted</item>
    ''' </list>
    ''' </summary>
    ''' <param name="activeConstraint">Constraint to solve for temperature</param>
    Public WriteOnly Property [Temperature](ByVal activeConstraint As Constraint) As Numerics.SI.Temperature
        Set(ByVal value As Numerics.SI.Temperature)
            ' There is no equal-value shortcut here. A constraint other than Isobaric or Isochoric
            ' stores the temperature and leaves pressure and volume unchanged without throwing.
            MyTemperature = value
            If activeConstraint = Constraint.Isobaric Then
                MyVolume = SolveForVolume()
            ElseIf activeConstraint = Constraint.Isochoric Then
                MyPressure = SolveForPressure()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets Current Pressure.
    ''' </summary>
    ''' <returns>Current Pressure</returns>
    Public ReadOnly Property Pressure() As Numerics.SI.Pressure
        Get
            Return MyPressure
        End Get
    End Property

    ''' <summary>
    ''' Sets Pressure: [Constraint Pressure] is Constant
    ''' <para>
    ''' </para>
    ''' Isochoric is possible only while setting. When setting Isochoric; 
    ''' Depending on [Current Properties], either Temperature is solved for.
    ''' </summary>
    ''' <param name="activeConstraint">Constraint to solve for pressure</param>
    ''' <value>Current Pressure</value>
    Public WriteOnly Property Pressure(ByVal activeConstraint As Constraint) As Numerics.SI.Pressure
        Set(ByVal value As Numerics.SI.Pressure)
            ' A constraint other than Isothermal or Isochoric stores the pressure and leaves the
            ' other properties unchanged without throwing.
            MyPressure = value
            If activeConstraint = Constraint.Isothermal Then
                MyVolume = SolveForVolume()
            ElseIf activeConstraint = Constraint.Isochoric Then
                MyTemperature = SolveForTemperature()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets Current Volume in m³ 
    ''' </summary>
    ''' <returns>Current Volume</returns>
    Public ReadOnly Property Volume() As Numerics.SI.Volume
        Get
            Return MyVolume
        End Get
    End Property

    ''' <summary>
    ''' Sets Current Volume in m³ 
    ''' </summary>
    ''' <remarks>Depending on the constraint solves either for Pressure or Temperature, or adjusts the moles. Does not solve for Volume.</remarks>
    ''' <param name="activeConstraint">[Constraint Volume] is held constant and solves for corresponding values </param>
    Public WriteOnly Property Volume(ByVal activeConstraint As Constraint) As Numerics.SI.Volume
        Set(ByVal value As Numerics.SI.Volume)
            ' An equal value returns without changing moles, pressure or temperature.
            If MyVolume = value Then Exit Property
            If activeConstraint = Constraint.Isothermal Then
                MyVolume = value
                MyPressure = SolveForPressure()
            ElseIf activeConstraint = Constraint.Isobaric Then
                MyVolume = value
                MyTemperature = SolveForTemperature()
            ElseIf activeConstraint = Constraint.Isochoric Then
                ' Isochoric here keeps pressure and temperature and scales the mole count by the
                ' volume ratio. It uses the old volume, so it must run before MyVolume is
                ' replaced. Example: 1 mol going from 0.0224 to 0.0448 m³ becomes 2 mol.
                MyMoles *= (value / MyVolume)
                MyVolume = value
            End If
        End Set
    End Property

    ''' <summary>Gets/sets the number of moles given the other properties stay constant</summary> 
    ''' <param name="value">Number of moles</param>
    ''' <returns>Current Chemical Amount in moles</returns>
    Public Property Moles() As Numerics.SI.ChemicalAmount
        Get
            Return MyMoles
        End Get
        Set(ByVal value As Numerics.SI.ChemicalAmount)
            MyMoles = value
            ' Pressure and temperature are kept; volume scales with the new mole count.
            MyVolume = SolveForVolume()
        End Set
    End Property

#Region "Solving Implementations"
    ''' <remarks>pv = xRT 
    ''' User Entered values
    ''' Volume
    ''' Solving for Temperature</remarks>
    Private Function SolveForTemperature() As Numerics.SI.Temperature
        ' T = pv/(nR). Example: 101325 Pa times 0.0224 m³ over 1 mol times 8.314 gives about 273
        ' K.
        Return Numerics.SI.Temperature.Zero + MyPressure * MyVolume / (MyMoles * Numerics.SI.MolarHeatCapacity.UniversalGasConstant)
    End Function
    ''' <remarks>pv = xRT
    ''' User Entered values
    ''' Temperature
    ''' Solving for Pressure</remarks>
    Private Function SolveForPressure() As Numerics.SI.Pressure
        ' p = nRT/v, with the temperature taken relative to Temperature.Zero.
        Return MyMoles * Numerics.SI.MolarHeatCapacity.UniversalGasConstant * (MyTemperature - Numerics.SI.Temperature.Zero) / MyVolume
    End Function

    ''' <remarks>pv = xRT
    ''' User Entered values
    ''' Pressure
    ''' Solving for volume</remarks>
    Private Function SolveForVolume() As Numerics.SI.Volume
        Return MyMoles * Numerics.SI.MolarHeatCapacity.UniversalGasConstant * (MyTemperature - Numerics.SI.Temperature.Zero) / MyPressure
    End Function
#End Region

End Class
