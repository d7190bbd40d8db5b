''' <remarks>Reference Texts Used:
''' 1. THERMODYNAMICS by J.M.Smith, H.C. Van Ness, Michael M.Abbott 
''' </remarks>
Public MustInherit Class CubicEOS


#Region "Constructors"
    ''' <summary>
    ''' Private constructor for all subclasses
    ''' Use protected constructors for subclasses.
    ''' This constructor will initialize the common variables for all the subclasses:
    ''' eg: MyPc, MyTc and MyAcentric.
    ''' </summary>
    ''' <param name="Pc">[0] Critical Pressure</param>
    ''' <param name="Tc">[0] Critical Temperature</param>
    ''' <param name="Ac">Acentric Factor</param>
    ''' <exception cref="TelraRenException">Alerts if the 
    ''' Temperatures, Pressures are negative or zero. Acentric factor is negetive, zero allowed..</exception>
    Private Sub New(ByVal Pc As Numerics.SI.Pressure, ByVal Tc As Numerics.SI.Temperature, ByVal Ac As Double)
        If Pc <= Numerics.SI.Pressure.Zero Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        If Tc <= Numerics.SI.Temperature.Zero Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        ' An acentric factor of zero is accepted; only negative values throw.
        If Ac < 0.0 Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        MyPc = Pc
        MyTc = Tc
        MyAcentric = Ac
        ' MyPc and MyTc must be set first because the subclass getA and getB read them. A and B
        ' depend only on critical properties, so they are computed once here.
        m_A = getA()
        m_B = getB()
    End Sub
    ''' <summary>
    ''' Protected Constructor: Has to be used only by inherited eos classes.
    ''' Initializes the pressures, temperature and Reduced pressure.
    ''' </summary>
    ''' <param name="pressure"></param>
    ''' <param name="temperature"></param>
    ''' <param name="Pc"></param>
    ''' <param name="Tc"></param>
    ''' <param name="Ac"></param>
    ''' <exception cref="TelraRenException">Temperatures, Pressures are negative or zero. Acentric factor is negetive, zero allowed.</exception>
    Protected Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal temperature As Numerics.SI.Temperature, _
                      ByVal Pc As Numerics.SI.Pressure, ByVal Tc As Numerics.SI.Temperature, ByVal Ac As Double)
        ' Validates the critical properties and computes A and B before any reduced value is
        ' derived.
        Me.New(Pc, Tc, Ac)

        ' These values can never be Zero.
        ' Reducingpressure only.
        If pressure <= Numerics.SI.Pressure.Zero Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        If temperature <= Numerics.SI.Temperature.Zero Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        MyPressure = pressure
        ' Pc was checked positive by the chained constructor. Example: 2.3 MPa over a 4.6 MPa
        ' critical pressure gives Pr = 0.5.
        MyPr = MyPressure / MyPc

        MyTemperature = temperature
        ' Only CurrentValue
        If MyTc = Numerics.SI.Temperature.Zero Then Throw New TelraRenException(My.Resources.ErrDivisionByZero, New DivideByZeroException())
        ' Example: 300 K over a critical temperature of 200 K gives Tr = 1.5.
        MyTr = MyTemperature / MyTc
        ' Alpha depends on Tr, and SolveForVolume uses Alpha, so this order must hold.
        m_Alpha = getAlpha()

        SolveForVolume()
    End Sub
    ''' <summary>
    ''' Protected Constructor: Has to be used only by inherited eos classes.
    ''' Initializes the pressures, temperature and Reduced pressure.
    ''' </summary>
    ''' <param name="pressure"></param>
    ''' <param name="volume"></param>
    ''' <param name="Pc"></param>
    ''' <param name="Tc"></param>
    ''' <param name="Ac"></param>
    ''' <exception cref="TelraRenException">Temperatures, Pressures are negative or zero. Acentric factor is negetive, zero allowed.</exception>
    Protected Sub New(ByVal pressure As Numerics.SI.Pressure, ByVal volume As Numerics.SI.Volume, _
                      ByVal Pc As Numerics.SI.Pressure, ByVal Tc As Numerics.SI.Temperature, ByVal Ac As Double)
        Me.New(Pc, Tc, Ac)

        ' These values can never be Zero.
        ' Or Negetive
        ' Reducing pressure only.
        If pressure <= Numerics.SI.Pressure.Zero Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        If volume <= Numerics.SI.Volume.Zero Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        MyPressure = pressure
        MyPr = MyPressure / MyPc
        ' Only CurrentValue
        MyVolume(0) = volume
        SettleTemperature()
    End Sub
    ''' <summary>
    ''' Protected Constructor: Has to be used only by inherited eos classes.
    ''' Initializes the pressures, temperature and Reduced pressure.
    ''' </summary>
    ''' <param name="temperature"></param>
    ''' <param name="volume"></param>
    ''' <param name="Pc"></param>
    ''' <param name="Tc"></param>
    ''' <param name="Ac"></param>
    ''' <exception cref="TelraRenException">Temperatures, Pressures, volume are negative or zero. Acentric factor is negetive, zero allowed.</exception>
    Protected Sub New(ByVal temperature As Numerics.SI.Temperature, ByVal volume As Numerics.SI.Volume, _
                      ByVal Pc As Numerics.SI.Pressure, ByVal Tc As Numerics.SI.Temperature, ByVal Ac As Double)
        Me.New(Pc, Tc, Ac)
        ' These values can never be Zero.
        ' Or Negetive

        If temperature <= Numerics.SI.Temperature.Zero Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        If volume <= Numerics.SI.Volume.Zero Then Throw New TelraRenException(My.Resources.ErrInvalidNegativeOrZeroValue)
        ' Reducing pressure only.
        ' Only CurrentValues
        MyTemperature = temperature
        MyVolume(0) = volume
        If MyTc = Numerics.SI.Temperature.Zero Then Throw New TelraRenException(My.Resources.ErrDivisionByZero, New DivideByZeroException())
        MyTr = MyTemperature / MyTc
        m_Alpha = getAlpha()
        ' Pressure is solved only after Tr and Alpha are set, and Pr is derived from the result on
        ' the next line.
        SolveForPressure()
        MyPr = MyPressure / MyPc

    End Sub
#End Region


#Region "Resources and constraints"

    ''' <summary>
    ''' Shared by all instances and all equations of state.
    ''' </summary>
    Protected Shared ReadOnly R As Numerics.SI.MolarHeatCapacity = Numerics.SI.MolarHeatCapacity.UniversalGasConstant

    ' These parameters are specific to the gas.
    ' Can be changed by entering values.
    Protected MyTemperature As Numerics.SI.Temperature
    Protected MyPressure As Numerics.SI.Pressure
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds indices 0 and 1. Index 0 is the current volume
    ''' that the solvers read and write.
    ''' </summary>
    Protected MyVolume(1) As Numerics.SI.Volume

    ' Critical Properties: Specific to the gas
    Protected MyTc As Numerics.SI.Temperature
    Protected MyPc As Numerics.SI.Pressure
    Protected MyVc As Numerics.SI.Volume

    Private MyPr As Double
    Private MyTr As Double

    Private m_A As Double
    Private m_B As Double
    Private m_Alpha As Double
    Private MyAcentric As Double

    ''' <summary>
    ''' Starts as unknown; only subclasses can change it through the protected setter.
    ''' </summary>
    Private MyPhase As Phase = Phase.unknown
#End Region

#Region "Virtual Methods"
    ' Stores the a value for the eos.
    Friend MustOverride Function getA() As Double

    ' Stores the b value for the eos.
    Friend MustOverride Function getB() As Double
    ''' <summary>
    ''' getAlpha reads ReducedTemperature, so call it only after MyTr has been updated.
    ''' </summary>
    Friend MustOverride Function getAlpha() As Double

    ''' <remarks>pv = xRT
    ''' User Entered values
    ''' Temperature
    ''' Solving for Pressure</remarks>
    Friend MustOverride Sub SolveForPressure()

    ''' <remarks>pv = xRT 
    ''' User Entered values
    ''' Volume
    ''' Solving for Temperature
    ''' </remarks>
    Friend MustOverride Sub SolveForTemperature()

    ''' <remarks>pv = xRT
    ''' User Entered values
    ''' Pressure
    ''' Solving for volume
    ''' </remarks>
    Friend MustOverride Sub SolveForVolume()
#End Region

    ''' <summary>
    ''' SolveForTemperature reads Alpha (or √T) of the temperature that it solves for, so it is
    ''' repeated, with Tr and Alpha following each result, until the temperature settles.
    ''' A NaN temperature ends the loop too.
    ''' </summary>
    Private Sub SettleTemperature()
        Dim previous As Double
        Do
            previous = MyTemperature(0)
            SolveForTemperature()
            If MyTc = Numerics.SI.Temperature.Zero Then Throw New TelraRenException(My.Resources.ErrDivisionByZero, New DivideByZeroException())
            ' Tr and Alpha come from the temperature just solved, so they must follow
            ' SolveForTemperature.
            MyTr = MyTemperature / MyTc
            m_Alpha = getAlpha()
        Loop While Math.Abs(MyTemperature(0) - previous) > 0.000001
    End Sub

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
            ' Setting the current value again does nothing: nothing is re-solved and an invalid
            ' constraint does not throw.
            If value = MyTemperature Then Exit Property
            ' The new temperature, Tr and Alpha are stored before the constraint is checked, so an
            ' invalid constraint throws after they have already changed.
            MyTemperature = value
            If MyTc = Numerics.SI.Temperature.Zero Then Throw New TelraRenException(My.Resources.ErrDivisionByZero, New DivideByZeroException())
            MyTr = MyTemperature / MyTc
            m_Alpha = getAlpha()
            ' Isobaric keeps pressure and re-solves volume. Isochoric keeps volume and re-solves
            ' pressure, after which Pr is refreshed.
            If activeConstraint = Constraint.Isobaric Then
                SolveForVolume()
            ElseIf activeConstraint = Constraint.Isochoric Then
                SolveForPressure()
                MyPr = MyPressure / MyPc
            Else
                Throw New TelraRenException(My.Resources.ErrInvalidConstraint)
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
            If value = MyPressure Then Exit Property
            MyPressure = value
            ' Reduced pressure is refreshed before solving, because a subclass volume solver may
            ' read ReducedPressure rather than MyPressure.
            MyPr = MyPressure / MyPc
            If activeConstraint = Constraint.Isothermal Then
                SolveForVolume()
            ElseIf activeConstraint = Constraint.Isochoric Then
                ' Isochoric keeps volume: temperature is solved from the new pressure, then Tr and
                ' Alpha follow from it.
                SettleTemperature()
            Else
                Throw New TelraRenException(My.Resources.ErrInvalidConstraint)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets Current Volume in m³ 
    ''' <example>
    '''   <code>
    '''     ideal_gas[index] 'Returns Current Volume as a Numerics.SI.Volume structure 
    '''     ideal_gas[index % index.scale]  'Returns Current Volume as a Double part of Numerics.SI.Volume in m³ 
    '''   </code>
    ''' </example>
    ''' </summary>
    ''' <param name="index">Index of the stored volume</param>
    Public ReadOnly Property Volume(ByVal index As Integer) As Numerics.SI.Volume
        Get
            ' Indices outside 0 to 1 throw IndexOutOfRangeException.
            Return MyVolume(index)
        End Get
    End Property

    ''' <summary>
    ''' Sets Current Volume in m³ 
    ''' </summary>
    ''' <remarks>Depending on the constraint solves either for Pressure or Temperature. Does not solve for Volume.</remarks>
    ''' <param name="activeConstraint">[Constraint Volume] is held constant and solves for corresponding values </param>
    Public WriteOnly Property Volume(ByVal activeConstraint As Constraint) As Numerics.SI.Volume
        Set(ByVal value As Numerics.SI.Volume)
            ' Only index 0 is compared and replaced. An equal value returns without re-solving or
            ' checking the constraint.
            If value = MyVolume(0) Then Exit Property
            MyVolume(0) = value
            If activeConstraint = Constraint.Isothermal Then
                ' Isothermal keeps temperature, so Tr and Alpha stay valid and only pressure and
                ' Pr are re-solved.
                SolveForPressure()
                MyPr = MyPressure / MyPc
            ElseIf activeConstraint = Constraint.Isobaric Then
                SettleTemperature()
            Else
                Throw New TelraRenException(My.Resources.ErrInvalidConstraint)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets Phase
    ''' </summary>
    ''' <value>Phase [0,1,2]
    ''' [0] = Unknown
    ''' [1] = Vapor
    ''' [2] = Liquid</value>
    ''' <remarks>Depending on the calculations - Volume, Alpha for liquid-phase will be defined.
    ''' Hence there is a need to set a phase sometimes.</remarks>
    Public Property Phase() As Phase
        Get
            Return MyPhase
        End Get
        Protected Set(ByVal value As Phase)
            MyPhase = value
        End Set
    End Property

#Region "Constants"
    ''' <summary>
    ''' A and B are fixed at construction; Alpha changes whenever the temperature does.
    ''' </summary>
    Public ReadOnly Property A() As Double
        Get
            Return m_A
        End Get
    End Property

    Public ReadOnly Property B() As Double
        Get
            Return m_B
        End Get
    End Property
    Public ReadOnly Property Alpha() As Double
        Get
            Return m_Alpha
        End Get
    End Property

    Public ReadOnly Property Acentric() As Double
        Get
            Return MyAcentric
        End Get
    End Property
#End Region

#Region "Reduced Properties"

    ' Current Reduced pressure and temperature of gas
    Public ReadOnly Property ReducedPressure() As Double
        Get
            Return MyPr
        End Get
    End Property

    Public ReadOnly Property ReducedTemperature() As Double
        Get
            Return MyTr
        End Get
    End Property

    Public ReadOnly Property criticalVolume() As Numerics.SI.Volume
        Get
            Return MyVc
        End Get
    End Property
#End Region

End Class
