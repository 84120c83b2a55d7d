''' <summary>
''' Represents a three-dimensional vector with named components X, Y and Z.
''' </summary>
<DebuggerStepThrough()>
Public Class Vector3D
    ''' <summary>
    ''' The three components are plain mutable fields. Every operator and method below builds a new
    ''' Vector3D instead of changing this one, so only the X, Y and Z setters alter an existing
    ''' instance.
    ''' </summary>
    Private m_X As Double
    Private m_Y As Double
    Private m_Z As Double

    ''' <summary>
    ''' Starts at the zero vector, which UnitVector, Divide and the / operator also return for their
    ''' degenerate inputs.
    ''' </summary>
    Public Sub New()
        m_X = 0.0
        m_Y = 0.0
        m_Z = 0.0
    End Sub
    Public Sub New(X As Double, Y As Double, Z As Double)
        m_X = X
        m_Y = Y
        m_Z = Z
    End Sub
    ''' <summary>
    ''' Copies the three Double components of Vector, so later changes to either instance do not
    ''' affect the other. Vector must not be Nothing.
    ''' </summary>
    Public Sub New(Vector As Vector3D)
        m_X = Vector.X
        m_Y = Vector.Y
        m_Z = Vector.Z
    End Sub
    ''' <summary>
    ''' Scales the three direction cosines by Length; for example CosX 0.6, CosY 0.8, CosZ 0 and
    ''' Length 10 give (6, 8, 0). The result only has the given length when the squared cosines sum
    ''' to 1, and nothing here checks that.
    ''' </summary>
    Public Sub New(CosX As Double, CosY As Double, CosZ As Double, Length As Double)
        m_X = Length * CosX
        m_Y = Length * CosY
        m_Z = Length * CosZ
    End Sub
    ''' <summary>
    ''' Math.Sin and Math.Cos take radians, so Position.Lat and Position.Lon must be in radians
    ''' here. The result has length 1 up to rounding, since cos²lat·(cos²lon + sin²lon) + sin²lat =
    ''' 1. For example latitude 0 with longitude π/2 gives (0, 1, 0), and latitude π/2 gives (0, 0,
    ''' 1) for any longitude.
    ''' </summary>
    Public Sub New(Position As Position)
        'Create vector [xyz] = [cos(lat)*cos(lon) cos(lat)*sin(lon) sin(lat)].
        m_X = Math.Cos(Position.Lon) * Math.Cos(Position.Lat)
        m_Y = Math.Sin(Position.Lon) * Math.Cos(Position.Lat)
        m_Z = Math.Sin(Position.Lat)
    End Sub

    Public Property X As Double
        Get
            Return m_X
        End Get
        Set(Value As Double)
            m_X = Value
        End Set
    End Property
    Public Property Y As Double
        Get
            Return m_Y
        End Get
        Set(Value As Double)
            m_Y = Value
        End Set
    End Property
    Public Property Z As Double
        Get
            Return m_Z
        End Get
        Set(Value As Double)
            m_Z = Value
        End Set
    End Property

    ''' <summary>
    ''' Euclidean norm; for example (1, 2, 2) gives 3.
    ''' </summary>
    Public ReadOnly Property Length As Double
        Get
            'Returns length of vector.
            Return Math.Sqrt(m_X * m_X + m_Y * m_Y + m_Z * m_Z)
        End Get
    End Property
    ''' <summary>
    ''' Divides each component by the length, so (0, 3, 4) gives (0, 0.6, 0.8). A zero-length vector
    ''' yields the zero vector instead of NaN components.
    ''' </summary>
    Public ReadOnly Property UnitVector As Vector3D
        Get
            'Returns unit vector.
            Dim TmpLength As Double

            TmpLength = Length
            If TmpLength = 0.0 Then
                Return (New Vector3D(0.0, 0.0, 0.0))
            Else
                Return (New Vector3D(m_X / TmpLength, m_Y / TmpLength, m_Z / Length))
            End If
        End Get
    End Property

    '----Datentypbezogene Operatoren----
    Public Shared Operator +(Vector1 As Vector3D, Vector2 As Vector3D) As Vector3D
        'Adds two vectors v3=v1+v2
        Return New Vector3D(Vector1.X + Vector2.X, Vector1.Y + Vector2.Y, Vector1.Z + Vector2.Z)
    End Operator

    Public Shared Operator -(Vector1 As Vector3D, Vector2 As Vector3D) As Vector3D
        'Subtract two vectors v3=v1-v2
        Return New Vector3D(Vector1.X - Vector2.X, Vector1.Y - Vector2.Y, Vector1.Z - Vector2.Z)
    End Operator

    ''' <summary>
    ''' Only the vector-on-the-left order is declared here, so a scalar must be written after the
    ''' vector.
    ''' </summary>
    Public Shared Operator *(Vector As Vector3D, Scalar As Double) As Vector3D
        'Multiply a vector with a scalar v2=v1*s
        Return New Vector3D(Vector.X * Scalar, Vector.Y * Scalar, Vector.Z * Scalar)
    End Operator

    ''' <summary>
    ''' When both operands are vectors this overload is chosen, and it yields the dot product as a
    ''' Double, the same value as Dot.
    ''' </summary>
    Public Shared Operator *(Vector1 As Vector3D, Vector2 As Vector3D) As Double
        'Dot Product a.b=|a||b|cos(angle)
        Return Vector1.X * Vector2.X + Vector1.Y * Vector2.Y + Vector1.Z * Vector2.Z
    End Operator

    ''' <summary>
    ''' Division by exactly 0.0 returns the zero vector instead of infinite or NaN components; any
    ''' other divisor, however small, divides normally.
    ''' </summary>
    Public Shared Operator /(Vector As Vector3D, Scalar As Double) As Vector3D
        'Divide a vector by a scalar v2=v1/s
        If Scalar = 0.0 Then
            Return New Vector3D(0.0, 0.0, 0.0)
        Else
            Return New Vector3D(Vector.X / Scalar, Vector.Y / Scalar, Vector.Z / Scalar)
        End If
    End Operator
    ''' <summary>
    ''' Reuses the integer-division operator for the cross product, so a \ b equals a.Cross(b).
    ''' Operand order matters, since a \ b = -(b \ a).
    ''' </summary>
    Public Shared Operator \(Vector1 As Vector3D, Vector2 As Vector3D) As Vector3D
        'Cross product a \ b = a x b.
        Return Vector1.Cross(Vector2)
    End Operator

    '----Bezeichnende Funktionen----
    Public Function Add(Vector As Vector3D) As Vector3D
        'Adds two vectors v3=v1+v2
        Return (New Vector3D(m_X + Vector.X, m_Y + Vector.Y, m_Z + Vector.Z))
    End Function
    Public Function Inverse() As Vector3D
        'Returns the inverse vector
        Return (New Vector3D(-m_X, -m_Y, -m_Z))
    End Function
    Public Function Subtract(Vector As Vector3D) As Vector3D
        'subtract two vectors v3=v1-v2
        Return (New Vector3D(m_X - Vector.X, m_Y - Vector.Y, m_Z - Vector.Z))
    End Function
    Public Function Multiply(Scalar As Double) As Vector3D
        'Multiply a vector with a scalar v2=v1*s
        Return (New Vector3D(m_X * Scalar, m_Y * Scalar, m_Z * Scalar))
    End Function

    Public Function Dot(Vector As Vector3D) As Double
        'Dot Product a.b=|a||b|cos(angle)
        Return (m_X * Vector.X + m_Y * Vector.Y + m_Z * Vector.Z)
    End Function

    ''' <summary>
    ''' Follows the same zero-divisor rule as the / operator.
    ''' </summary>
    Public Function Divide(Scalar As Double) As Vector3D
        'Divide a vector by a scalar v2=v1/s
        If Scalar = 0.0 Then
            Return (New Vector3D(0.0, 0.0, 0.0))
        Else
            Return (New Vector3D(m_X / Scalar, m_Y / Scalar, m_Z / Scalar))
        End If
    End Function

    ''' <summary>
    ''' Right-handed: (1, 0, 0) x (0, 1, 0) gives (0, 0, 1), and swapping the operands negates the
    ''' result. The result is perpendicular to both inputs and is the zero vector when they are
    ''' parallel.
    ''' </summary>
    Public Function Cross(Vector As Vector3D) As Vector3D
        'Returns the Crossproduct of a x b.
        '
        '   ┌ x ┐     ┌ a2*b3-a3*b2 ┐
        '   │ y │ x a=│ a3*b1-a1*b3 │
        '   └ z ┘     └ a1*b2-a2*b1 ┘
        Return New Vector3D(m_Y * Vector.Z - m_Z * Vector.Y,
                             m_Z * Vector.X - m_X * Vector.Z,
                             m_X * Vector.Y - m_Y * Vector.X)
    End Function

    ''' <summary>
    ''' Uses cos θ = a·b / (|a||b|), so the result lies between 0 and π; for (1, 0, 0) and (0, 1, 0)
    ''' it is π/2. If either vector has zero length it returns 0 instead of dividing by zero.
    ''' </summary>
    Public Function AngleToRad(Vector As Vector3D) As Double
        'Returns the angles (radiants!) between two vectors
        Dim TmpLength As Double

        TmpLength = Length * Vector.Length
        If TmpLength = 0.0 Then
            Return (0.0)
        Else
            Return (Math.Acos(Dot(Vector) / TmpLength))
        End If
    End Function

    Public Function AngleToDeg(Vector As Vector3D) As Double
        'Returns the angles (degree!) between two vectors
        Return (AngleToRad(Vector) * (180 / Math.PI))
    End Function

    ''' <summary>
    ''' The length of the cross product equals |a||b|·sin θ. For example (2, 0, 0) and (0, 3, 0)
    ''' give a cross product of (0, 0, 6) and an area of 6.
    ''' </summary>
    Public Function AreaWith(Vector As Vector3D) As Double
        'Returns a the area of a parallelogram spanned by two vectors
        Return Cross(Vector).Length
    End Function

    ''' <summary>
    ''' Applies the transposed matrices of RotateVector, which turn the vector by the same angles in
    ''' the opposite sense. For example (1, 0, 0) with Gamma = π/2 and the other angles 0 gives (0,
    ''' -1, 0), where RotateVector gives (0, 1, 0).
    ''' </summary>
    Public Function RotateCoordSys(Alpha As Double, Beta As Double, Gamma As Double) As Vector3D
        'Alle 3 Winkel sind in rad anzugeben
        'Vorzeichenregelung (Rechte Hand Regel) !
        Dim SinWinkel As Double
        Dim CosWinkel As Double

        Dim RotatX As Array
        Dim RotatY As Array
        Dim RotatZ As Array
        Dim RotatX_Y As Array
        Dim RotatX_Y_Z As Array

        Dim OutX, OutY, OutZ As Double

        'Matrix [rotx] erstellen
        '* * * * * * * * * * * * * * * * * * * *}
        '*  Drehmatrix: x-Achse umdrehend (X)   *}
        '*    ( 1      0      0    )             *}
        '*    ( 0    cos(X) sin(X) )             *}
        '*    ( 0   -sin(X) cos(X) )             *}
        '*  Rotationsmatrix: x-Achse umdrehend  *}
        '* * * * * * * * * * * * * * * * * * * *}
        '
        '            | 1   0     0   |
        '  ROTx(x) = | 0  cos  sin  |
        '            | 0 -sin  cos  |
        '

        SinWinkel = Math.Sin(Alpha)
        CosWinkel = Math.Cos(Alpha)
        RotatX = New Double(,) {{1, 0, 0}, {0, CosWinkel, SinWinkel}, {0, -SinWinkel, CosWinkel}}

        '  Drehmatrix: y-Achse umdrehend (Y)
        '    ( cos(Y) 0   -sin(Y) )
        '    (   0    1      0    )
        '    ( sin(Y) 0    cos(Y) )
        '            | cos 0 -sin |
        '  ROTy(y) = |  0  1   0  |
        '            | sin 0  cos |
        '

        SinWinkel = Math.Sin(Beta)
        CosWinkel = Math.Cos(Beta)
        RotatY = New Double(,) {{CosWinkel, 0, -SinWinkel}, {0, 1, 0}, {SinWinkel, 0, CosWinkel}}

        '  Drehmatrix: z-Achse umdrehend (Z)
        '    ( cos(Z) sin(Z)   0    )
        '    (-sin(Z) cos(Z)   0    )
        '    (   0     0      1    )
        '
        '            | cos sin  0 |
        '  ROTz(z) =|-sin cos  0 |
        '            |  0  0   1 |
        '

        SinWinkel = Math.Sin(Gamma)
        CosWinkel = Math.Cos(Gamma)
        RotatZ = New Double(,) {{CosWinkel, SinWinkel, 0}, {-SinWinkel, CosWinkel, 0}, {0, 0, 1}}

        'Multiply
        RotatX_Y = Matrix3DMultiply(RotatX, RotatY)
        ' The combined matrix is Rx·Ry·Rz, so when it is applied to the vector the Z rotation acts
        ' first, then Y, then X. Changing the multiplication order changes the result whenever
        ' more than one angle is nonzero.
        RotatX_Y_Z = Matrix3DMultiply(RotatX_Y, RotatZ)

        ' Multiplies the combined matrix by the column vector (X, Y, Z): each output component is
        ' one matrix row dotted with the original components. The components are read from the
        ' fields, so the instance itself is left unchanged.
        OutX = m_X * CDbl(RotatX_Y_Z.GetValue(0, 0)) + m_Y * CDbl(RotatX_Y_Z.GetValue(0, 1)) + m_Z * CDbl(RotatX_Y_Z.GetValue(0, 2))
        OutY = m_X * CDbl(RotatX_Y_Z.GetValue(1, 0)) + m_Y * CDbl(RotatX_Y_Z.GetValue(1, 1)) + m_Z * CDbl(RotatX_Y_Z.GetValue(1, 2))
        OutZ = m_X * CDbl(RotatX_Y_Z.GetValue(2, 0)) + m_Y * CDbl(RotatX_Y_Z.GetValue(2, 1)) + m_Z * CDbl(RotatX_Y_Z.GetValue(2, 2))

        Return New Vector3D(OutX, OutY, OutZ)
    End Function

    ''' <summary>
    ''' Rotates the vector by Alpha about X, Beta about Y and Gamma about Z, with the angles in
    ''' radians; a positive angle turns counterclockwise when looking down the axis toward the
    ''' origin. For example (1, 0, 0) with Gamma = π/2 gives (0, 1, 0), and with Alpha = π/2 alone
    ''' it stays (1, 0, 0).
    ''' </summary>
    Public Function RotateVector(Alpha As Double, Beta As Double, Gamma As Double) As Vector3D
        Dim SinWinkel As Double
        Dim CosWinkel As Double
        Dim RotatX As Array
        Dim RotatY As Array
        Dim RotatZ As Array
        Dim RotatX_Y As Array
        Dim RotatX_Y_Z As Array

        Dim OutX, OutY, OutZ As Double

        SinWinkel = Math.Sin(Alpha)
        CosWinkel = Math.Cos(Alpha)
        RotatX = New Double(,) {{1, 0, 0}, {0, CosWinkel, -SinWinkel}, {0, SinWinkel, CosWinkel}}
        SinWinkel = Math.Sin(Beta)
        CosWinkel = Math.Cos(Beta)
        RotatY = New Double(,) {{CosWinkel, 0, SinWinkel}, {0, 1, 0}, {-SinWinkel, 0, CosWinkel}}
        SinWinkel = Math.Sin(Gamma)
        CosWinkel = Math.Cos(Gamma)
        RotatZ = New Double(,) {{CosWinkel, -SinWinkel, 0}, {SinWinkel, CosWinkel, 0}, {0, 0, 1}}

        'Multiply
        RotatX_Y = Matrix3DMultiply(RotatX, RotatY)
        ' As in RotateCoordSys, the Z rotation reaches the vector first and the X rotation last.
        RotatX_Y_Z = Matrix3DMultiply(RotatX_Y, RotatZ)

        OutX = m_X * CDbl(RotatX_Y_Z.GetValue(0, 0)) + m_Y * CDbl(RotatX_Y_Z.GetValue(0, 1)) + m_Z * CDbl(RotatX_Y_Z.GetValue(0, 2))
        OutY = m_X * CDbl(RotatX_Y_Z.GetValue(1, 0)) + m_Y * CDbl(RotatX_Y_Z.GetValue(1, 1)) + m_Z * CDbl(RotatX_Y_Z.GetValue(1, 2))
        OutZ = m_X * CDbl(RotatX_Y_Z.GetValue(2, 0)) + m_Y * CDbl(RotatX_Y_Z.GetValue(2, 1)) + m_Z * CDbl(RotatX_Y_Z.GetValue(2, 2))

        Return New Vector3D(OutX, OutY, OutZ)
    End Function

    ''' <summary>
    ''' Standard 3x3 product in which element (i, j) sums row i of Array1 times column j of Array2.
    ''' Both inputs must be 3x3 arrays indexed from 0 that hold values convertible to Double.
    ''' </summary>
    Private Shared Function Matrix3DMultiply(Array1 As Array, Array2 As Array) As Array
        'Multiplies two 3D Matrices.
        Dim i, j, k As Integer
        Dim MatrOut As Array

        ' Array.CreateInstance fills the new Double array with zeros, which the inner loop relies
        ' on as the starting sum for each element.
        MatrOut = Array.CreateInstance(GetType(Double), 3, 3)

        For i = 0 To 2
            For j = 0 To 2
                For k = 0 To 2
                    MatrOut.SetValue(CDbl(MatrOut.GetValue(i, j)) + (CDbl(Array1.GetValue(i, k)) * CDbl(Array2.GetValue(k, j))), i, j)
                Next k
            Next j
        Next i

        Return MatrOut

    End Function

    ''' <summary>
    ''' Each component uses the default Double format of the current culture.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "X = " & X.ToString & "  Y = " & Y.ToString & "  Z = " & Z.ToString
    End Function
End Class
