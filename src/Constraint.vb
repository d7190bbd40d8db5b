''' <summary>
''' Names the thermodynamic condition held fixed during a process.
''' </summary>
<System.CLSCompliant(True)> Public Enum Constraint

    None = 0
    Adiabatic = 1
    Isothermal = 2
    Isobaric = 3
    Isochoric = 4
    Isentropic = 5

End Enum
