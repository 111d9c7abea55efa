''' <summary>
''' Holds the data for one constraint as untyped values: two entities, a reference vector, a
''' parameter, a constraint enumerator and a solution enumerator, plus three flags for inside
''' tangency, opposed axes and locked rotation. Each value has a read/write property that stores and
''' returns it unchanged, with no checks. Because the fields are Object, callers can put any value
''' in them, and the properties do no conversion.
''' </summary>
Public Class ClsMCConstraintSaver
    ''' <summary>
    ''' Leaves every field at its default, which is Nothing for the Object fields and False for the
    ''' three flags.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills only the constraint enumerator. The other fields stay at their defaults until their
    ''' properties are set.
    ''' </summary>
    Public Sub New(ByVal constraintEnum1 As Object)
        constraintEnumerator = constraintEnum1
    End Sub

    Private ent1 As Object
    Private ent2 As Object
    Private refVec As Object
    Private param As Object
    Private constraintEnumerator As Object
    Private solutionEnumerator As Object
    Private insideTangent As Boolean
    Private axesOpp As Boolean
    Private lockRot As Boolean

    Public Property Entity1() As Object
        Get
            Return ent1
        End Get
        Set(ByVal Value As Object)
            ent1 = Value
        End Set
    End Property

    Public Property Entity2() As Object
        Get
            Return ent2
        End Get
        Set(ByVal Value As Object)
            ent2 = Value
        End Set
    End Property

    Public Property RefVector() As Object
        Get
            Return refVec
        End Get
        Set(ByVal Value As Object)
            refVec = Value
        End Set
    End Property

    Public Property Parameter() As Object
        Get
            Return param
        End Get
        Set(ByVal Value As Object)
            param = Value
        End Set
    End Property

    Public Property ConstraintEnum() As Object
        Get
            Return constraintEnumerator
        End Get
        Set(ByVal Value As Object)
            constraintEnumerator = Value
        End Set
    End Property

    Public Property SolutionEnum() As Object
        Get
            Return solutionEnumerator
        End Get
        Set(ByVal Value As Object)
            solutionEnumerator = Value
        End Set
    End Property

    Public Property InsideTan() As Boolean
        Get
            Return insideTangent
        End Get
        Set(ByVal Value As Boolean)
            insideTangent = Value
        End Set
    End Property

    Public Property AxesOpposed() As Boolean
        Get
            Return axesOpp
        End Get
        Set(ByVal Value As Boolean)
            axesOpp = Value
        End Set
    End Property

    Public Property LockRotation() As Boolean
        Get
            Return lockRot
        End Get
        Set(ByVal Value As Boolean)
            lockRot = Value
        End Set
    End Property

End Class
