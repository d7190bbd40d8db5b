<CLSCompliant(True), HideModuleName()> _
Friend Module Support
    ''' <remarks>
    ''' Solve:  (C3 * X^3) + (C2 * X^2) + (C1 * X) + C0
    ''' </remarks>
    Friend Function Cubic(ByVal C3 As Double, ByVal C2 As Double, ByVal C1 As Double, ByVal C0 As Double, ByRef Root As Double()) As Integer
        ' Normalises to a monic cubic. C3 = 0 yields infinities or NaN instead of an exception.
        C2 /= C3
        C1 /= C3
        C0 /= C3
        Return Cubic(C2, C1, C0, Root)
    End Function

    ''' <remarks>
    ''' Solve:  X^3 + (C2 * X^2) + (C1 * X) + C0
    ''' </remarks>
    Friend Function Cubic(ByVal C2 As Double, ByVal C1 As Double, ByVal C0 As Double, ByRef Root As Double()) As Integer
        ' Replaces the caller's array with a new three-element one, whatever it held.
        ReDim Root(0 To 2)

        ' We solve the cubic by first reducing it to a "depressed" cubic
        '
        '    t³ + pt + q = 0               (1)
        '
        ' with the substitution
        '
        '    x = t - (C2/3)                (2)
        '
        ' which will reduce our equation
        '
        '  x³ + C2 x² + C1 x + C0 = 0      (3)
        '
        ' into the form (1).
        '-----------------------------------------------------------------------------------------

        Dim C As Double     ' constant term of eqn. (3)
        Dim B As Double     ' coeff. of x term of eqn. (3)

        Dim A As Double     ' temporary variable
        Dim Nroot As Integer

        ' first assign coeffs of (3)
        C = C0
        B = C1
        A = C2 / 3.0        ' "a" from equation (2)

        Nroot = 0      ' Number of real roots found

        ' p/3 and -q/2 of eqn. (1)
        Dim P As Double = B / 3.0 - A * A
        Dim Q As Double = (B * A - C) / 2.0 - A * A * A

        ' three possible cases. We'll compute the discriminant 
        ' and proceed with it:

        Dim Discriminant As Double    ' Discriminant of Eqn. (1)

        Discriminant = P * P * P + Q * Q

        If (Discriminant >= 0) Then
            ' One or two real roots:
            '
            Discriminant = Math.Sqrt(Discriminant)

            ' The cube root of a real number "n" is defined
            ' to be -(-n)^(1/3) if n is negative, n^(1/3) otherwise
            '-----------------------------------------------------------

            Dim U As Double = CubeRt(Q + Discriminant)
            Dim V As Double = CubeRt(Q - Discriminant)
            Root(0) = U + V - A

            Root(1) = Root(0)   ' This can be useful to know, to
            Root(2) = Root(0)   ' find out if we have real roots.

            ' Exactly zero gives a double root −(U+V)/2 − A. Example: x³ − 3x + 2 gives U = V =
            ' −1, so Root(0) = −2 and the double root is 1.
            If (Discriminant > 0) Then
                ' only one real root
                Nroot = 1
            Else
                'one single and one double real root
                Nroot = 2

                ' two roots are equal in this case
                Root(2) = -0.5 * (U + V) - A
                Root(1) = Root(2)
            End If

        Else ' Three real roots
            ' This is the "casus irreductibilis"
            ' and we'll use trigonometry to solve it.
            '-------------------------------------------------------

            'set the flag   
            Nroot = 3

            ' After this, Q² + Discriminant² = −P³, so the radius below equals 2√(−P).
            Discriminant = Math.Sqrt(-Discriminant)

            ' radius of the trigonometric solution
            P = 2.0 * CubeRt(Math.Sqrt(Q * Q + Discriminant * Discriminant))

            Dim Theta As Double = Math.PI / 2.0

            If (Q <> 0.0) Then
                Theta = Math.Atan(Discriminant / Q)
            End If

            ' Atan returns values in (−π/2, π/2); adding π keeps Theta in (0, π).
            If (Theta < 0.0) Then Theta += Math.PI ' ]-pi/2,0[ => ]pi/2,pi[

            Theta /= 3.0
            Root(0) = P * Math.Cos(Theta) - A
            Root(1) = P * Math.Cos(Theta + (2.0 * Math.PI / 3.0)) - A
            Root(2) = P * Math.Cos(Theta + (4.0 * Math.PI / 3.0)) - A

            ' Only the three-root case is sorted ascending; otherwise Root(0) is the single root.
            Array.Sort(Root)
        End If
        Return Nroot
    End Function

    Private Function CubeRt(ByVal X As Double) As Double
        ' Math.Pow returns NaN for a negative base with a fractional exponent, so the sign is
        ' split off: CubeRt(−8) = −2.
        If X = 0.0 Then Return 0.0 Else Return Math.Sign(X) * Math.Pow(Math.Abs(X), 1.0 / 3.0)
    End Function
End Module
