''' <summary>
''' Holds plain data for a terminal and the sources it carries. LWTerminal keeps a name, address and
''' hardware ID plus a list of LWSource entries, and each LWSource keeps a name, address and stream
''' type. Each value sits in a public field and is also reachable through a property that reads the
''' same field, so code may use either route.
''' </summary>
Public Class LWTerminal
    Public _name As String
    Public _address As String
    Public _id As String
    ''' <summary>
    ''' Created empty with every terminal, so callers can add sources straight away without a null
    ''' check.
    ''' </summary>
    Public sources As New List(Of LWSource)

    Public Sub New(name As String, address As String, id As String)
        Me._name = name
        Me._address = address
        Me._id = id
    End Sub
    ''' <summary>
    ''' Leaves name, address and ID as Nothing until they are assigned.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property HardwareID As String
        Get
            Return _id
        End Get
        Set(ByVal value As String)
            _id = value
        End Set
    End Property

    Public Property Address As String
        Get
            Return _address
        End Get
        Set(ByVal value As String)

        End Set
    End Property

End Class

''' <summary>
''' All three values are set together by the only constructor and can be changed afterwards through
''' the fields or the properties.
''' </summary>
Public Class LWSource
    Public _name As String
    Public _address As String
    Public _type As String

    Public Sub New(name As String, address As String, type As String)
        Me._name = name
        Me._address = address
        Me._type = type
    End Sub

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property Address As String
        Get
            Return _address
        End Get
        Set(ByVal value As String)
            _address = value
        End Set
    End Property
    Public Property StreamType As String
        Get
            Return _type
        End Get
        Set(ByVal value As String)
            _type = value
        End Set
    End Property
End Class
