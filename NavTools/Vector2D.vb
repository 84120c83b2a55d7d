''' <summary>
''' Represents a two-dimensional vector with named components X and Y.
''' </summary>
<DebuggerStepThrough()>
Public Class Vector2D
    ''' <summary>
    ''' Components are settable, so instances are mutable.
    ''' </summary>
    Private m_X As Double
    Private m_Y As Double

    Public Sub New()
        m_X = 0.0
        m_Y = 0.0
    End Sub
    Public Sub New(X As Double, Y As Double)
        m_X = X
        m_Y = Y
    End Sub
    Public Sub New(Vector As Vector2D)
        m_X = Vector.X
        m_Y = Vector.Y
    End Sub
    ''' <summary>
    ''' Creates a new vector from a direction and a length.
    ''' </summary>
    ''' <param name="Direction">Direction of new vector.</param>
    ''' <param name="Length">Length of new vector.</param>
    ''' <param name="Rad">If true indicates that Direction is in radiant.</param>
    Public Sub New(Direction As Double, Length As Double, Rad As Boolean)
        ' Direction is a bearing from the +Y axis turning towards +X, so 0 points along +Y and 90
        ' degrees along +X. Direction 90 with Rad False and Length 2 gives about (2, 0).
        If Rad Then
            m_X = Length * Math.Sin(Direction)
            m_Y = Length * Math.Cos(Direction)
        Else
            m_X = Length * Math.Sin(Direction / (180 / Math.PI))
            m_Y = Length * Math.Cos(Direction / (180 / Math.PI))
        End If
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

    Public ReadOnly Property Length As Double
        Get
            'Returns length of vector.
            Return Math.Sqrt(m_X * m_X + m_Y * m_Y)
        End Get
    End Property
    ''' <summary>
    ''' Passing X first to Atan2 gives the same bearing convention as the constructor, in the range
    ''' -π to π.
    ''' </summary>
    Public ReadOnly Property DirRad As Double
        Get
            'Returns direction of vector in radiant.
            Return Math.Atan2(m_X, m_Y)
        End Get
    End Property

    ''' <summary>
    ''' Adds 360 to negative angles so the result lies from 0 up to 360; (-1, 0) gives -90, returned
    ''' as 270.
    ''' </summary>
    Public ReadOnly Property DirDeg As Double
        Get
            'Returns direction of vector in degree.
            Dim TempDir = DirRad * (180 / Math.PI)
            If TempDir < 0 Then
                Return TempDir + 360
            Else
                Return TempDir
            End If
        End Get
    End Property
    Public ReadOnly Property UnitVector As Vector2D
        Get
            'Returns unit vector.
            Dim TmpLength As Double

            TmpLength = Length
            If TmpLength = 0.0 Then
                Return (New Vector2D(0.0, 0.0))
            Else
                Return (New Vector2D(m_X / TmpLength, m_Y / TmpLength))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets a vector normal (perpendicular) to the current vector.
    ''' </summary>
    Public ReadOnly Property NormalVector As Vector2D
        Get
            'Returns the vector normal to the vector, i.e. the rotation of the vector by 90°.
            Return New Vector2D(-m_Y, m_X)
        End Get
    End Property

    '----Datentypbezogene Operatoren----
    Public Shared Operator +(Vector1 As Vector2D, Vector2 As Vector2D) As Vector2D
        'Adds two vectors v3=v1+v2
        Return (New Vector2D(Vector1.X + Vector2.X, Vector1.Y + Vector2.Y))
    End Operator

    Public Shared Operator -(Vector1 As Vector2D, Vector2 As Vector2D) As Vector2D
        'Subtract two vectors v3=v1-v2
        Return (New Vector2D(Vector1.X - Vector2.X, Vector1.Y - Vector2.Y))
    End Operator

    Public Shared Operator *(Vector As Vector2D, Scalar As Double) As Vector2D
        'Multiply a vector with a scalar v2=v1*s
        Return (New Vector2D(Vector.X * Scalar, Vector.Y * Scalar))
    End Operator

    Public Shared Operator *(Vector1 As Vector2D, Vector2 As Vector2D) As Double
        'Dot Product a.b=|a||b|cos(angle)
        Return (Vector1.X * Vector2.X + Vector1.Y * Vector2.Y)
    End Operator

    Public Shared Operator /(Vector As Vector2D, Scalar As Double) As Vector2D
        'Divide a vector by a scalar v2=v1/s
        If Scalar = 0.0 Then
            Dim Result = New Vector2D(0.0, 0.0)
            Return (Result)
        Else
            Dim Result = New Vector2D(Vector.X / Scalar, Vector.Y / Scalar)
            Return (Result)
        End If
    End Operator

    ''' <summary>
    ''' Built from the same X and Y that Equals compares, so equal vectors hash equal. Changing a
    ''' component changes the hash of a vector already stored in a hashed collection.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return HashCode.Combine(X, Y)
    End Function

    ''' <summary>
    ''' Compares exact Double values with no tolerance. The GetType check keeps instances of derived
    ''' types unequal to a Vector2D.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If
        If Me.GetType() <> obj.GetType() Then
            Return False
        End If
        Dim ComparingVector = CType(obj, Vector2D)
        If ComparingVector.X = Me.X AndAlso ComparingVector.Y = Me.Y Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Object.Equals handles Nothing: two Nothing operands are equal and one Nothing is unequal,
    ''' without calling Equals on a null reference.
    ''' </summary>
    Public Shared Operator =(Vector1 As Vector2D, Vector2 As Vector2D) As Boolean
        Return Object.Equals(Vector1, Vector2)
    End Operator

    Public Shared Operator <>(Vector1 As Vector2D, Vector2 As Vector2D) As Boolean
        Return Not Object.Equals(Vector1, Vector2)
    End Operator

    '----Bezeichnende Funktionen----
    Public Function Add(Vector As Vector2D) As Vector2D
        'Adds two vectors v3=v1+v2
        Return (New Vector2D(m_X + Vector.X, m_Y + Vector.Y))
    End Function

    Public Function Inverse() As Vector2D
        'Returns the inverse vector
        Return (New Vector2D(-m_X, -m_Y))
    End Function

    Public Function Subtract(Vector As Vector2D) As Vector2D
        'subtract two vectors v3=v1-v2
        Return (New Vector2D(m_X - Vector.X, m_Y - Vector.Y))
    End Function

    Public Function Multiply(Scalar As Double) As Vector2D
        'Multiply a vector with a scalar v2=v1*s
        Return (New Vector2D(m_X * Scalar, m_Y * Scalar))
    End Function

    Public Function Dot(Vector As Vector2D) As Double
        'Dot Product a.b=|a||b|cos(angle)
        Return m_X * Vector.X + m_Y * Vector.Y
    End Function

    Public Function Divide(Scalar As Double) As Vector2D
        'Divide a vector by a scalar v2=v1/s
        If Scalar = 0.0 Then
            Return New Vector2D(0.0, 0.0)
        Else
            Return New Vector2D(m_X / Scalar, m_Y / Scalar)
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when either vector has zero length. The angle is unsigned, from 0 to π, unlike a
    ''' difference of DirRad values.
    ''' </summary>
    Public Function AngleToRad(Vector As Vector2D) As Double
        'Returns the angles (radiants!) between two vectors
        Dim TmpLength As Double

        TmpLength = Length * Vector.Length
        If TmpLength = 0.0 Then
            Return (0.0)
        Else
            Return (Math.Acos(Dot(Vector) / TmpLength))
        End If
    End Function

    Public Function AngleToDeg(Vector As Vector2D) As Double
        'Returns the angles (degree!) between two vectors
        Return (AngleToRad(Vector) * (180 / Math.PI))
    End Function

    Public Overrides Function ToString() As String
        Return (("X = " & X.ToString) + ("  Y = " & Y.ToString))
    End Function
End Class
