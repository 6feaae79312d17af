'/////////////////////////////////////////////////////////////////////////////
' Clase MATRIX3 para trabajar con matrices 3D
'
Public Class Matrix3D
  ''' <summary>
  ''' Selects the operand order in Multiply: left computes this × m and right computes m × this.
  ''' Points are row vectors, as in Multiply(m, p, out), so with left the transform held in this
  ''' applies first and m second.
  ''' </summary>
  Enum multorder
     left
     right
  End Enum
  ''' <summary>
  ''' Backing 4×4 array in row-major [row, column] order. Only the upper-left 3×3 block carries
  ''' linear terms, and row 3 holds a translation. Every constructor except the array one when its
  ''' input is rejected, and every Asign overload except the Matrix3D one, reset column 3 and row 3
  ''' to 0 0 0 1.
  ''' </summary>
  Private _m(,) As Double
  Default Public Property item(ByVal i As Integer, ByVal j As Integer) As Double
     Get
        ' Index pairs below 4 read the array. Any other pair falls through the getter and returns
        ' the Double default 0. Both comparisons are always evaluated because the code uses And
        ' rather than AndAlso.
        If (i < 4 And j < 4) Then
           Return _m(i, j)
        End If
     End Get
     Set(ByVal Value As Double)
        ' The setter has no range check, so indices outside 0..3 throw IndexOutOfRangeException
        ' from the array.
        _m(i, j) = Value
     End Set
  End Property
  '--------------------------------------------------------------------------
  'Constructor
  Public Sub New()
     ' Starts as the zero 3×3 block with a 1 in the homogeneous corner.
     ReDim _m(3, 3)
     _m(0, 0) = 0 : _m(0, 1) = 0 : _m(0, 2) = 0 : _m(0, 3) = 0
     _m(1, 0) = 0 : _m(1, 1) = 0 : _m(1, 2) = 0 : _m(1, 3) = 0
     _m(2, 0) = 0 : _m(2, 1) = 0 : _m(2, 2) = 0 : _m(2, 3) = 0
     _m(3, 0) = 0 : _m(3, 1) = 0 : _m(3, 2) = 0 : _m(3, 3) = 1

  End Sub

  '--------------------------------------------------------------------------
  'Constructor
  Public Sub New(ByVal m(,) As Double)
     ReDim _m(3, 3)
     ' An input that is not exactly 3×3 is ignored. The matrix then stays all zeros, including
     ' position (3,3), because ReDim fills with zeros.
     If m.Length = 9 And m.GetLength(0) = 3 And m.GetLength(1) = 3 Then
        _m(0, 0) = m(0, 0) : _m(0, 1) = m(0, 1) : _m(0, 2) = m(0, 2) : _m(0, 3) = 0
        _m(1, 0) = m(1, 0) : _m(1, 1) = m(1, 1) : _m(1, 2) = m(1, 2) : _m(1, 3) = 0
        _m(2, 0) = m(2, 0) : _m(2, 1) = m(2, 1) : _m(2, 2) = m(2, 2) : _m(2, 3) = 0
        _m(3, 0) = 0 : _m(3, 1) = 0 : _m(3, 2) = 0 : _m(3, 3) = 1
     End If
  End Sub

  '--------------------------------------------------------------------------
  'Constructor
  Public Sub New(ByVal m00 As Double, ByVal m01 As Double, ByVal m02 As Double, _
  ByVal m10 As Double, ByVal m11 As Double, ByVal m12 As Double, _
  ByVal m20 As Double, ByVal m21 As Double, ByVal m22 As Double)
     ReDim _m(3, 3)
     _m(0, 0) = m00 : _m(0, 1) = m01 : _m(0, 2) = m02 : _m(0, 3) = 0
     _m(1, 0) = m10 : _m(1, 1) = m11 : _m(1, 2) = m12 : _m(1, 3) = 0
     _m(2, 0) = m20 : _m(2, 1) = m21 : _m(2, 2) = m22 : _m(2, 3) = 0
     _m(3, 0) = 0 : _m(3, 1) = 0 : _m(3, 2) = 0 : _m(3, 3) = 1
  End Sub


  '--------------------------------------------------------------------------
  'Asignar
  Public Sub Asign(ByVal m(,) As Double)
     ' An input that is not exactly 3×3 leaves the current contents untouched.
     If m.Length = 9 And m.GetLength(0) = 3 And m.GetLength(1) = 3 Then
        _m(0, 0) = m(0, 0) : _m(0, 1) = m(0, 1) : _m(0, 2) = m(0, 2) : _m(0, 3) = 0
        _m(1, 0) = m(1, 0) : _m(1, 1) = m(1, 1) : _m(1, 2) = m(1, 2) : _m(1, 3) = 0
        _m(2, 0) = m(2, 0) : _m(2, 1) = m(2, 1) : _m(2, 2) = m(2, 2) : _m(2, 3) = 0
        _m(3, 0) = 0 : _m(3, 1) = 0 : _m(3, 2) = 0 : _m(3, 3) = 1
     End If
  End Sub

  '--------------------------------------------------------------------------
  'Asignar
  Public Sub Asign(ByVal m00 As Double, ByVal m01 As Double, ByVal m02 As Double, _
  ByVal m10 As Double, ByVal m11 As Double, ByVal m12 As Double, _
  ByVal m20 As Double, ByVal m21 As Double, ByVal m22 As Double)
     _m(0, 0) = m00 : _m(0, 1) = m01 : _m(0, 2) = m02 : _m(0, 3) = 0
     _m(1, 0) = m10 : _m(1, 1) = m11 : _m(1, 2) = m12 : _m(1, 3) = 0
     _m(2, 0) = m20 : _m(2, 1) = m21 : _m(2, 2) = m22 : _m(2, 3) = 0
     _m(3, 0) = 0 : _m(3, 1) = 0 : _m(3, 2) = 0 : _m(3, 3) = 1
  End Sub

  '--------------------------------------------------------------------------
  'Asignar
  Public Sub Asign(ByVal m As Matrix3D)
     ' Takes the other matrix's array itself, not a copy. Later writes through either matrix show
     ' up in both.
     _m = m._m
  End Sub

  '--------------------------------------------------------------------------
  'Multiplicar por escalar
  Public Sub ScalarMultiply(ByVal scale As Double)
     ' Scales only the 3×3 block, so a translation in row 3 keeps its size.
     _m(0, 0) = _m(0, 0) * scale
     _m(0, 1) = _m(0, 1) * scale
     _m(0, 2) = _m(0, 2) * scale
     _m(1, 0) = _m(1, 0) * scale
     _m(1, 1) = _m(1, 1) * scale
     _m(1, 2) = _m(1, 2) * scale
     _m(2, 0) = _m(2, 0) * scale
     _m(2, 1) = _m(2, 1) * scale
     _m(2, 2) = _m(2, 2) * scale
  End Sub

  '--------------------------------------------------------------------------
  'Multiplicar por Matriz
  Public Sub Multiply(ByVal m As Matrix3D, Optional ByVal order As multorder = multorder.left)
     Dim i As Integer
     Dim j As Integer
     Dim k As Integer
     ' The product is built in a separate matrix because cells of Me are still being read while
     ' results are produced. Writing into _m directly would corrupt later sums.
     Dim dtmp As New Matrix3D
     For i = 0 To 3
        For j = 0 To 3
           dtmp.item(i, j) = 0
           For k = 0 To 3
              ' Example with left order: this = translation (1,0,0) and m = scale (2,2,2). Row 3
              ' of the product is (2,0,0,1), so the origin maps to (2,0,0), which means translate
              ' first and then scale.
              If order = multorder.left Then
                 dtmp.item(i, j) += Me._m(i, k) * m.item(k, j)
              Else
                 dtmp.item(i, j) += m.item(i, k) * Me._m(k, j)
              End If
           Next
        Next
     Next
     ' Adopts dtmp's array by reference. That is harmless because dtmp is local and nothing else
     ' keeps it.
     Asign(dtmp)
  End Sub
  '--------------------------------------------------------------------------
  'Multiplicar por Punto
  Public Sub Multiply(ByVal m As Matrix3D, ByVal p As Point3D, ByRef out As Point3D)
     ' Row-vector product p × m that treats p as having weight 1 and ignores p.U. The result lands
     ' in the existing out object, which must not be Nothing, and out.U is left unchanged. The
     ' instance the method is called on is not used.
     out.X = p.X * m.item(0, 0) + p.Y * m.item(1, 0) + p.Z * m.item(2, 0) + m.item(3, 0)
     out.Y = p.X * m.item(0, 1) + p.Y * m.item(1, 1) + p.Z * m.item(2, 1) + m.item(3, 1)
     out.Z = p.X * m.item(0, 2) + p.Y * m.item(1, 2) + p.Z * m.item(2, 2) + m.item(3, 2)
  End Sub

  Public Sub TranslateMatrix(ByRef m As Matrix3D, ByVal p As Point3D)
     ' Like the other builders below, this ignores Me and rebinds the caller's variable through
     ' ByRef to a fresh identity matrix before filling cells.
     m = Identity()
     m.item(3, 0) = p.X
     m.item(3, 1) = p.Y
     m.item(3, 2) = p.Z
  End Sub
  '--------------------------------------------------------------------------
  Public Sub ScaleMatrix(ByRef m As Matrix3D, ByVal p As Point3D)
     m = Identity()
     m.item(0, 0) = p.X
     m.item(1, 1) = p.Y
     m.item(2, 2) = p.Z
  End Sub
  Public Sub RotateXMatrix(ByRef m As Matrix3D, ByVal angle As Double)
     Dim cosa As Double = System.Math.Cos(angle)
     Dim sina As Double = System.Math.Sin(angle)
     m = Identity()
     ' With the row-vector point product this gives y' = y·cos − z·sin and z' = y·sin + z·cos. For
     ' an angle of π/2 the point (0,1,0) goes to (0,0,1).
     m.item(1, 1) = cosa : m.item(1, 2) = sina
     m.item(2, 1) = -sina : m.item(2, 2) = cosa
  End Sub

  '--------------------------------------------------------------------------
  'Rotar sobre el eje Y
  Public Sub RotateYMatrix(ByRef m As Matrix3D, ByVal angle As Double)
     Dim cosa As Double = System.Math.Cos(angle)
     Dim sina As Double = System.Math.Sin(angle)
     m = Identity()
     ' With the row-vector point product this gives x' = x·cos − z·sin and z' = x·sin + z·cos.
     m.item(0, 0) = cosa : m.item(0, 2) = sina
     m.item(2, 0) = -sina : m.item(2, 2) = cosa
  End Sub

  '--------------------------------------------------------------------------
  'Rotar sobre el eje Z
  Public Sub RotateZMatrix(ByRef m As Matrix3D, ByVal angle As Double)
     Dim cosa As Double = System.Math.Cos(angle)
     Dim sina As Double = System.Math.Sin(angle)
     m = Identity()
     ' With the row-vector point product this gives x' = x·cos + y·sin and y' = −x·sin + y·cos.
     ' For an angle of π/2 the point (1,0,0) goes to (0,−1,0).
     m.item(0, 0) = cosa : m.item(0, 1) = -sina
     m.item(1, 0) = sina : m.item(1, 1) = cosa
  End Sub

  '--------------------------------------------------------------------------
  'Normalizar la matriz
  Public Sub Normalize()
     Dim v1 As New vector3D
     Dim v2 As New vector3D
     Dim v3 As New vector3D
     ' Each of the first three rows becomes its own vector. The writes go through V, which returns
     ' the vector's stored point, so they change that point directly.
     v1.V.X = _m(0, 0) : v1.V.Y = _m(0, 1) : v1.V.Z = _m(0, 2)
     v2.V.X = _m(1, 0) : v2.V.Y = _m(1, 1) : v2.V.Z = _m(1, 2)
     v3.V.X = _m(2, 0) : v3.V.Y = _m(2, 1) : v3.V.Z = _m(2, 2)

     ' A zero row becomes NaN in every cell, because 1/0 gives Infinity and 0·Infinity gives NaN.
     ' Row 3 and column 3 are not touched.
     v1.Normalize()
     v2.Normalize()
     v3.Normalize()

     _m(0, 0) = v1.V.X : _m(0, 1) = v1.V.Y : _m(0, 2) = v1.V.Z
     _m(1, 0) = v2.V.X : _m(1, 1) = v2.V.Y : _m(1, 2) = v2.V.Z
     _m(2, 0) = v3.V.X : _m(2, 1) = v3.V.Y : _m(2, 2) = v3.V.Z
  End Sub

  '--------------------------------------------------------------------------
  'Matrix Identidad
  Public Function Identity() As Matrix3D
     ' Built fresh on each call, so callers can change the result without affecting other
     ' matrices.
     Return New Matrix3D(1, 0, 0, 0, 1, 0, 0, 0, 1)
  End Function

  '--------------------------------------------------------------------------
  'Obtener el determinante de la matriz
  Public Function Determinant() As Double
     ' Determinant of the 3×3 block only, by the six-term rule. Example: diag(2,3,4) gives 24. Row
     ' 3 and column 3 play no part.
     Return _m(0, 0) * _m(1, 1) * _m(2, 2) _
     + _m(0, 1) * _m(1, 2) * _m(2, 0) _
     + _m(1, 0) * _m(2, 1) * _m(0, 2) _
     - _m(0, 2) * _m(1, 1) * _m(2, 0) _
     - _m(0, 1) * _m(1, 0) * _m(2, 2) _
     - _m(1, 2) * _m(2, 1) * _m(0, 0)
  End Function

  '--------------------------------------------------------------------------
  'Obtener la inversa de la Matriz
  Public Function Inverse() As Matrix3D
     Dim m As New Matrix3D
     Dim det As Double
     ' No zero check is made. With det = 0 every cell divides by zero and becomes ±Infinity or NaN
     ' instead of raising an exception.
     det = Determinant()

     ' Adjugate divided by the determinant. Example: diag(2,4,5) has det 40, and this cell is (4·5
     ' − 0)/40 = 0.5, giving diag(0.5, 0.25, 0.2). Row 3 and column 3 come from New(), so any
     ' translation is dropped.
     m.item(0, 0) = (_m(1, 1) * _m(2, 2) - _m(1, 2) * _m(2, 1)) / det
     m.item(0, 1) = -(_m(0, 1) * _m(2, 2) - _m(0, 2) * _m(2, 1)) / det
     m.item(0, 2) = (_m(0, 1) * _m(1, 2) - _m(0, 2) * _m(1, 1)) / det

     m.item(1, 0) = -(_m(1, 0) * _m(2, 2) - _m(1, 2) * _m(2, 0)) / det
     m.item(1, 1) = (_m(0, 0) * _m(2, 2) - _m(0, 2) * _m(2, 0)) / det
     m.item(1, 2) = -(_m(0, 0) * _m(1, 2) - _m(0, 2) * _m(1, 0)) / det

     m.item(2, 0) = (_m(1, 0) * _m(2, 1) - _m(1, 1) * _m(2, 0)) / det
     m.item(2, 1) = -(_m(0, 0) * _m(2, 1) - _m(0, 1) * _m(2, 0)) / det
     m.item(2, 2) = (_m(0, 0) * _m(1, 1) - _m(0, 1) * _m(1, 0)) / det
     Return m
  End Function


End Class

'/////////////////////////////////////////////////////////////////////////////
'Clase Point3
'
Public Class Point3D

  Private mX As Double
  Private mY As Double
  Private mZ As Double
  ''' <summary>
  ''' Homogeneous weight. The parameterless constructor, the three-value constructor and the
  ''' three-value Asign all set it to 1, while ScalarMultiply never changes it.
  ''' </summary>
  Private mU As Double


  '--------------------------------------------------------------------------
  'Propiedades X
  Public Property X() As Double

     Get
        Return mX
     End Get

     Set(ByVal Value As Double)
        mX = Value
     End Set

  End Property

  '--------------------------------------------------------------------------
  'Propiedades Y
  Public Property Y() As Double

     Get
        Return mY
     End Get

     Set(ByVal Value As Double)
        mY = Value
     End Set

  End Property

  '--------------------------------------------------------------------------
  'Propiedades Z
  Public Property Z() As Double
     Get
        Return mZ
     End Get

     Set(ByVal Value As Double)
        mZ = Value
     End Set
  End Property

  Public Property U() As Double
     Get
        Return mU
     End Get
     Set(ByVal Value As Double)
        mU = Value
     End Set
  End Property


  '--------------------------------------------------------------------------
  'Constructor
  Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
     mX = x
     mY = y
     mZ = z
     mU = 1
  End Sub


  '--------------------------------------------------------------------------
  'Constructor Gral.
  Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal u As Double)
     mX = x
     mY = y
     mZ = z
     mU = u

  End Sub

  '--------------------------------------------------------------------------
  'Constructor
  Public Sub New()
     mX = 0
     mY = 0
     mZ = 0
     mU = 1
  End Sub

  '--------------------------------------------------------------------------
  'Asigna x y z
  Public Sub Asign(ByVal x As Double, ByVal y As Double, ByVal z As Double)
     mX = x
     mY = y
     mZ = z
     mU = 1
  End Sub
  '--------------------------------------------------------------------------
  'Asigna x y z
  Public Sub Asign(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal u As Double)
     mX = x
     mY = y
     mZ = z
     mU = u
  End Sub


  '--------------------------------------------------------------------------
  'Asigna el valor de P
  Public Sub Asign(ByVal p As Point3D)
     mX = p.X
     mY = p.Y
     mZ = p.Z
     mU = p.U
  End Sub

  '--------------------------------------------------------------------------
  'Multiplica el punto por el escalar scale
  Public Sub ScalarMultiply(ByVal scale As Double)
     mX *= scale
     mY *= scale
     mZ *= scale
  End Sub

  '
  'Rotar el punto alrededor del eje X
  '
  Private Sub RotateX(ByVal angle As Double)
     ' The old coordinates are copied first so that the second formula reads the pre-rotation mY,
     ' not the value just written. For an angle of π/2 the point (0,1,0) becomes (0,0,1).
     Dim aux As New Point3D(mX, mY, mZ)
     mY = aux.Y * Math.Cos(angle) - aux.Z * Math.Sin(angle)
     mZ = aux.Y * Math.Sin(angle) + aux.Z * Math.Cos(angle)
  End Sub

  '
  'Rotar el punto alrededor del eje Y
  '
  Private Sub RotateY(ByVal angle As Double)
     Dim aux As New Point3D(mX, mY, mZ)
     ' Computes x' = x·cos + z·sin and z' = −x·sin + z·cos from the saved copy.
     mX = aux.X * Math.Cos(angle) + aux.Z * Math.Sin(angle)
     mZ = -aux.X * Math.Sin(angle) + aux.Z * Math.Cos(angle)
  End Sub

  '
  'Rotar el punto alrededor del eje Z
  '
  Private Sub RotateZ(ByVal angle As Double)
     Dim aux As New Point3D(mX, mY, mZ)
     ' Computes x' = x·cos − y·sin and y' = x·sin + y·cos from the saved copy.
     mX = aux.X * Math.Cos(angle) - aux.Y * Math.Sin(angle)
     mY = aux.X * Math.Sin(angle) + aux.Y * Math.Cos(angle)
  End Sub

End Class

'/////////////////////////////////////////////////////////////////////////////
' Clase que trabaja con vectores 3D (espacio R3)
' PROPIEDADES
' V --> punto que representa el Extremo del vector
' NORMA --> Longitud del vector
' DIRECCIÓN -> Angulos a los que se encuentra respecto a los ejes coordenados X, Y, Z
' function
' NORMALIZAR --> Divide el vector por su norma. El resultado es un
' vector con la misma dirección y un nuevo módulo  de longitud unitaria
Public Class vector3D

  ''' <summary>
  ''' The vector's end point, measured from the origin. Its U is not used by any vector operation.
  ''' </summary>
  Private _V As Point3D

  '###########################################################################
  '                         P R O P I E D A D E S
  '###########################################################################
  '
  '
  ' Vector
  '
  Public Property V() As Point3D
     Get
        ' Returns the stored object itself, so assigning to V.X and the other coordinates through
        ' the result changes this vector.
        Return (_V)
     End Get
     Set(ByVal Value As Point3D)
        ' Stores the given point without copying it, unlike the point constructor below.
        _V = Value
     End Set
  End Property
  '--------------------------------------------------------------------------
  '
  'Norma, Modulo o Longitud del vector
  Public ReadOnly Property Normal() As Double
     Get
        ' Euclidean length. For example, (3,4,0) gives 5.
        Return Math.Sqrt((_V.X * _V.X) + (_V.Y * _V.Y) + (_V.Z * _V.Z))
     End Get
  End Property
  '--------------------------------------------------------------------------
  '
  'Dirección del vector
  '
  Public ReadOnly Property Direction() As Point3D
     Get
        Dim pv As New Point3D
        Dim norma As Double
        norma = Me.Normal
        ' Direction angles in radians from each axis. For example, (1,0,0) gives (0, π/2, π/2). A
        ' zero vector gives 0/0 = NaN in all three.
        pv.X = Math.Acos(_V.X / norma)
        pv.Y = Math.Acos(_V.Y / norma)
        pv.Z = Math.Acos(_V.Z / norma)
        Return pv
     End Get
  End Property


  '###########################################################################
  '                                 M E T O D O S
  '###########################################################################


  '--------------------------------------------------------------------------
  '
  'Constructor
  Public Sub New()
     _V = New Point3D
  End Sub


  '--------------------------------------------------------------------------
  '
  'Constructor con parametro punto 3D
  '
  Public Sub New(ByVal p As Point3D)
     ' Copies X, Y and Z into a new point, which gets U = 1, so later changes to p do not reach
     ' this vector.
     _V = New Point3D(p.X, p.Y, p.Z)
  End Sub


  '--------------------------------------------------------------------------
  '
  ' Normalizar Vector
  Public Sub Normalize()
     Dim temp As Double
     ' Multiplies by the reciprocal of the length. Example: (3,4,0) becomes (0.6, 0.8, 0). A zero
     ' vector makes every component NaN.
     temp = 1 / Me.Normal
     _V.X = _V.X * temp
     _V.Y = _V.Y * temp
     _V.Z = _V.Z * temp
  End Sub


  '--------------------------------------------------------------------------
  '
  'Suma dos vectores
  Public Sub Sum(ByVal v2 As vector3D)
     ' Changes this vector in place. v2 is only read.
     _V.X += v2.V.X
     _V.Y += v2.V.Y
     _V.Z += v2.V.Z
  End Sub


  '--------------------------------------------------------------------------
  '
  'Multiplica un vector por un escalar
  Public Function Multiply(ByVal scale As Double) As vector3D
     ' Works on a copy made by the constructor, so the original vector keeps its values.
     Dim res As New vector3D(Me.V)
     res._V.X *= scale
     res._V.Y *= scale
     res._V.Z *= scale
     Return res
  End Function


  '--------------------------------------------------------------------------
  ' Producto vectorial
  '
  Public Function Multiply(ByVal v2 As vector3D) As vector3D
     ' res is seeded from Me only to get a separate point. All three parts are then overwritten
     ' from Me and v2, never from res. Example: (1,0,0) × (0,1,0) = (0,0,1).
     Dim res As New vector3D(Me.V)
     res._V.X = _V.Y * v2._V.Z - _V.Z * v2._V.Y
     res._V.Y = _V.Z * v2._V.X - _V.X * v2._V.Z
     res._V.Z = _V.X * v2._V.Y - _V.Y * v2._V.X
     Return res
  End Function

  '--------------------------------------------------------------------------
  ' Producto escalar
  '
  Public Function MultiplyScalar(ByVal v2 As vector3D) As Double
     Return _V.X * v2._V.X + _V.Y * v2._V.Y + _V.Z * v2._V.Z
  End Function


  '--------------------------------------------------------------------------
  'modulo del vector
  Public Function VectorModule() As Double
     Return Math.Sqrt((_V.X * _V.X) + (_V.Y * _V.Y) + (_V.Z * _V.Z))
  End Function


  '--------------------------------------------------------------------------
  'angulo entre dos vectores
  Public Function Angle(ByVal v2 As vector3D) As Double
     Dim temp As Double
     ' Gives the cosine of the angle as the dot product over the product of the lengths. Example:
     ' (1,0,0) and (1,1,0) give 1/√2, which is an angle of π/4. A zero-length vector makes this
     ' 0/0 = NaN, and Math.Acos returns NaN for any value outside [−1, 1].
     temp = MultiplyScalar(v2) / (VectorModule() * v2.VectorModule()) '<--el producto de los modulos
     Return Math.Acos(temp)
  End Function


  '--------------------------------------------------------------------------
  ' Esta perpendicular
  Public Function IsPerpendicular(ByVal v2 As vector3D) As Boolean
     Dim s As Double
     s = _V.X * v2._V.X + _V.Y * v2._V.Y + _V.Z * v2._V.Z
     ' Exact comparison with zero. For example, (1,1,0) and (1,−1,0) give true, but a dot product
     ' that rounding leaves as a tiny nonzero value gives false.
     Return s = 0
  End Function

End Class

''' <summary>
''' Solves a system of three linear equations by Cramer's rule. Row i of the matrix holds the
''' coefficients of x, y and z in equation i, and the point holds the right-hand sides.
''' </summary>
Public Class LinealEquation

  ''' <summary>
  ''' Both fields start as Nothing. Solution() needs M and Values to have been set, or it throws
  ''' NullReferenceException.
  ''' </summary>
  Private _m As Matrix3D
  Private _V As Point3D

  Public Sub New()

  End Sub

  Public WriteOnly Property M() As Matrix3D
     Set(ByVal Value As Matrix3D)
        ' The new wrapper takes Value's backing array through Asign(Matrix3D).
        _m = New Matrix3D
        _m.Asign(Value)
     End Set
  End Property

  Public WriteOnly Property Values() As Point3D
     Set(ByVal Value As Point3D)
        _V = New Point3D
        ' Copies all four coordinates, so later changes to the caller's point do not affect the
        ' stored equation.
        _V.Asign(Value)
     End Set
  End Property

  Public Function Solution() As Point3D
     Dim res As New Point3D
     Dim det As Double
     ' A zero determinant is not checked. Each component then divides by zero and becomes
     ' ±Infinity or NaN.
     det = _m.Determinant()

     Dim m1 As New Matrix3D
     ' The right-hand sides replace the x column. Example: the matrix diag(2,4,5) with values
     ' (4,8,10) gives det 40 and a column determinant of 4·4·5 = 80, so x = 2. y and z also come
     ' out to 2 the same way.
     m1.Asign(_V.X, _m.item(0, 1), _m.item(0, 2), _V.Y, _m.item(1, 1), _m.item(1, 2), _V.Z, _m.item(2, 1), _m.item(2, 2))
     res.X = m1.Determinant / det

     ' m1 is reused. Each Asign overwrites the whole 3×3 block, so nothing carries over from the
     ' previous column swap.
     m1.Asign(_m.item(0, 0), _V.X, _m.item(0, 2), _m.item(1, 0), _V.Y, _m.item(1, 2), _m.item(2, 0), _V.Z, _m.item(2, 2))
     res.Y = m1.Determinant / det

     ' The right-hand sides replace the z column.
     m1.Asign(_m.item(0, 0), _m.item(0, 1), _V.X, _m.item(1, 0), _m.item(1, 1), _V.Y, _m.item(2, 0), _m.item(2, 1), _V.Z)
     res.Z = m1.Determinant / det

     Return res
  End Function
  Public Function Solution(ByVal m As Matrix3D, ByVal v As Point3D) As Point3D
     ' Set through M and Values, so a new equation needs nothing set beforehand; the matrix is
     ' shared by reference, while the point's values are copied.
     Me.M = m
     Me.Values = v
     Return Solution()
  End Function
End Class
