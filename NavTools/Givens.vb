''' <summary>
''' Solves a square linear system Design·x = Solution by Givens rotations, then back substitution.
''' The constructor copies the inputs and RunGivens makes the copy upper triangular; the solution is
''' read through Unknown. If requested, QuadSum holds the sum of squared residuals against the
''' caller's original arrays. Unknown is Nothing when the sizes do not match or a zero diagonal
''' remains.
''' </summary>
Public Class Givens

    Public Sub New(ByVal Number As Integer, ByVal Design As Double(,), ByVal Solution As Double(), Optional ByVal CalcQuadSum As Boolean = False)

        Dim Sum As Double = 0

        ' With Number ≤ 1 nothing is allocated: Order stays 0 and Unknown stays Nothing.
        If (Number > 1) Then
            m_Order = Number

            ReDim m_Design(m_Order - 1, m_Order - 1)
            ReDim m_Solution(m_Order - 1)
            ReDim m_Unknown(m_Order - 1)
            ReDim m_Rotation(m_Order - 1, m_Order - 1)

            If Design.GetLength(0) = m_Order AndAlso Design.GetLength(1) = m_Order AndAlso Solution.GetLength(0) = m_Order Then
                ' Clones are used because the rotations overwrite the matrix and vector; the
                ' caller's arrays stay as they were.
                m_Design = CType(Design.Clone(), Double(,))
                m_Solution = CType(Solution.Clone(), Double())

                RunGivens()
                m_QuadSum = 0.0
                If CalcQuadSum AndAlso m_Unknown IsNot Nothing Then
                    For ig As Integer = 0 To m_Order - 1
                        For jg As Integer = 0 To m_Order - 1
                            ' Uses the caller's Design and Solution, since the member copies now
                            ' hold the triangular form.
                            Sum += Design(ig, jg) * m_Unknown(jg)
                        Next jg
                        m_QuadSum += Math.Pow((Sum - Solution(ig)), 2)
                        Sum = 0.0
                    Next ig
                End If
            Else
                m_Unknown = Nothing
            End If
        End If

    End Sub

    Public ReadOnly Property Order As Integer
        Get
            Return m_Order
        End Get
    End Property

    Public ReadOnly Property Unknown As Double()
        Get
            Return m_Unknown
        End Get
    End Property

    Public ReadOnly Property QuadSum As Double
        Get
            Return m_QuadSum
        End Get
    End Property

    ''' <summary>
    ''' Zeroes each element below the diagonal, column by column. During back substitution,
    ''' m_Unknown(m) is still 0 from ReDim when n = m, so that term subtracts nothing.
    ''' </summary>
    Public Sub RunGivens()
        For k As Integer = 0 To m_Order - 1
            For l As Integer = k + 1 To m_Order - 1
                If (m_Design(l, k) <> 0.0) Then
                    DoRotation(k, l)
                End If
            Next l
        Next k

        For m As Integer = m_Order - 1 To 0 Step -1
            For n As Integer = m_Order - 1 To m Step -1
                m_Solution(m) -= m_Unknown(n) * m_Design(m, n)
            Next n
            If (m_Design(m, m) <> 0.0) Then
                m_Unknown(m) = m_Solution(m) / m_Design(m, m)
            Else
                m_Unknown = Nothing
                Return
            End If
        Next m
    End Sub

    ''' <summary>
    ''' Only rows p and q change. They are built in R and S from the old values before being copied
    ''' back, so no half-updated row is read.
    ''' </summary>
    Private Sub DoRotation(ByVal p As Integer, ByVal q As Integer)
        CalcRotationMatrix(p, q)
        Dim R(m_Order - 1, m_Order - 1) As Double
        Dim S(m_Order - 1) As Double

        For i As Integer = 0 To m_Order - 1
            If (i = p OrElse i = q) Then
                S(i) = 0.0
                For j As Integer = 0 To m_Order - 1
                    S(i) += m_Solution(j) * m_Rotation(i, j)
                    R(i, j) = 0.0
                    For k As Integer = 0 To m_Order - 1
                        R(i, j) += m_Design(k, j) * m_Rotation(i, k)
                    Next k
                Next j
            Else
                S(i) = m_Solution(i)
                For j As Integer = 0 To m_Order - 1
                    R(i, j) = m_Design(i, j)
                Next j
            End If
        Next i

        For i As Integer = 0 To m_Order - 1
            m_Solution(i) = S(i)
            For j As Integer = 0 To m_Order - 1
                m_Design(i, j) = R(i, j)
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' With c = a(p,p)/w and s = a(q,p)/w, the new a(q,p) is −s·a(p,p) + c·a(q,p) = 0. For example,
    ''' a(p,p) = 3 and a(q,p) = 4 give w = 5, c = 0.6, s = 0.8, and a new a(p,p) of 5. When w = 0
    ''' the identity is kept.
    ''' </summary>
    Private Sub CalcRotationMatrix(ByVal p As Integer, ByVal q As Integer)
        Dim w As Double

        w = Math.Sqrt(m_Design(p, p) * m_Design(p, p) + m_Design(q, p) * m_Design(q, p))

        For i As Integer = 0 To m_Order - 1
            For j As Integer = 0 To m_Order - 1
                m_Rotation(i, j) = 0.0
            Next j
            m_Rotation(i, i) = 1.0
        Next i

        If w <> 0.0 Then
            If m_Design(p, p) = 0.0 Then
                m_Rotation(p, p) = 0.0
                m_Rotation(p, q) = 1.0
            Else
                m_Rotation(p, p) = m_Design(p, p) / w
                m_Rotation(p, q) = m_Design(q, p) / w
            End If
            m_Rotation(q, q) = m_Rotation(p, p)
            m_Rotation(q, p) = -m_Rotation(p, q)
        End If
    End Sub

    Private ReadOnly m_Order As Integer
    Private ReadOnly m_Design(,) As Double
    Private ReadOnly m_Solution() As Double
    Private m_Unknown() As Double
    Private ReadOnly m_Rotation(,) As Double
    Private ReadOnly m_QuadSum As Double

End Class
