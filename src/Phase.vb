''' <summary>
''' Values are fixed node numbers; unknown is 0, the default of an unset Phase.
''' </summary>
<System.CLSCompliant(True)> Public Enum Phase
    ''' <summary>
    ''' Node 0 if unknown phase
    ''' </summary>
    unknown = 0
    ''' <summary>
    ''' Node 1 if solid
    ''' </summary>
    solid = 1
    ''' <summary>
    ''' Node 2 if  liquid
    ''' </summary>
    liquid = 2
    ''' <summary>
    ''' Node 3 if vapor
    ''' </summary>
    vapor = 3
    ''' <summary>
    ''' Node 4 if gas
    ''' </summary>
    gas = 4
    ''' <summary>
    ''' Node 5 if used to describe bulk fluid
    ''' </summary>
    fluid = 5
    ''' <summary>
    ''' Node 6 if saturated fluid 
    ''' </summary>
    saturated = 6

End Enum
