''' <summary>
''' Holds a document key (type, series, number and year) together with sector, date, movement
''' direction and three flags, and extends the inherited Result type. Each property reads and writes
''' its own private field with no checks, so values are stored exactly as given. Either constructor
''' can be used, and the four-argument one fills only the key fields.
''' </summary>
Public Class VelvovoDocComKey
    Inherits velvovoKernel2022S.Result

    ''' <summary>
    ''' Type and sector start as an empty string, so a fresh instance returns an empty string rather
    ''' than Nothing for them.
    ''' </summary>
    Private mTipoDocumento As String = String.Empty
    Private mSector As String = String.Empty
    ''' <summary>
    ''' Series, direction and date have no initializer and stay Nothing until set.
    ''' </summary>
    Private mSerie As String
    ''' <summary>
    ''' Number and year stay at 0 when the parameterless constructor is used.
    ''' </summary>
    Private mNumero As Integer
    Private mAno As Integer
    Private mFinaliza As Boolean = False
    Private mImprime As Boolean = False
    Private mDirecaoMovimento As String
    Private mData As String
    Private mGeraMovContabilisticos As Boolean

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Sector, date, direction and the three flags keep their defaults here.
    ''' </summary>
    Public Sub New(tpdoc As String, serie As String, numero As Integer, ano As Integer)
        mTipoDocumento = tpdoc
        mSerie = serie
        mNumero = numero
        mAno = ano
    End Sub
    ''' <summary>
    ''' The date is kept as plain text, and nothing here parses or checks its format.
    ''' </summary>
    Public Property Data As String
        Get
            Return mData
        End Get
        Set(value As String)
            mData = value
        End Set
    End Property
    Public Property TipoDocumento As String
        Get
            Return mTipoDocumento
        End Get
        Set(value As String)
            mTipoDocumento = value
        End Set
    End Property
    Public Property Serie As String
        Get
            Return mSerie
        End Get
        Set(value As String)
            mSerie = value
        End Set
    End Property
    Public Property Numero As Integer
        Get
            Return mNumero
        End Get
        Set(value As Integer)
            mNumero = value
        End Set
    End Property
    Public Property Ano As Integer
        Get
            Return mAno
        End Get
        Set(value As Integer)
            mAno = value
        End Set
    End Property
    Public Property Sector As String
        Get
            Return mSector
        End Get
        Set(value As String)
            mSector = value
        End Set
    End Property
    Public Property Finaliza As Boolean
        Get
            Return mFinaliza
        End Get
        Set(value As Boolean)
            mFinaliza = value
        End Set
    End Property
    Public Property GeraMovContabilisticos As Boolean
        Get
            Return mGeraMovContabilisticos
        End Get
        Set(value As Boolean)
            mGeraMovContabilisticos = value
        End Set
    End Property
    Public Property Imprime As Boolean
        Get
            Return mImprime
        End Get
        Set(value As Boolean)
            mImprime = value
        End Set
    End Property
    Public Property DirecaoMovimento As String
        Get
            Return mDirecaoMovimento
        End Get
        Set(value As String)
            mDirecaoMovimento = value
        End Set
    End Property
End Class
