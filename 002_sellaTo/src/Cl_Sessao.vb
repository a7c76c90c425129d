''' <summary>
''' Holds the values of one session as plain read/write properties over private fields, and no
''' setter checks or transforms its value. No value is derived from another here: ConnectionString
''' is stored exactly as given and does not change when Servidor, SqlUser, SqlPassword or
''' NomeBaseDados are set. Until a caller assigns them, the strings stay empty, User_Nivel stays 0,
''' Licenciado is False and VersaoDemo is True.
''' </summary>
Public Class cl_sessao

    Private myUserId As String = String.Empty
    Private myUserName As String = String.Empty
    ''' <summary>
    ''' Starts at 0, which is also what an unset level reads as.
    ''' </summary>
    Private myUserNivel As Integer = 0

    ''' <summary>
    ''' Empty until assigned, so reading it through ConnectionString before a caller sets it yields
    ''' an empty string rather than Nothing.
    ''' </summary>
    Private myConnectionString As String = String.Empty

    ''' <summary>
    ''' The two flags start out opposite, False here and True for myVersaoDemo, and they are
    ''' independent: setting one never updates the other.
    ''' </summary>
    Private myLicenciado As Boolean = False
    Private myVersaoDemo As Boolean = True

    Private myServidor As String = String.Empty
    Private mySqlUser As String = String.Empty
    ''' <summary>
    ''' Kept as the plain text it was given, alongside Servidor, SqlUser and NomeBaseDados; none of
    ''' these four are combined into myConnectionString by this class.
    ''' </summary>
    Private mySqlPassword As String = String.Empty
    Private myNomeBaseDados As String = String.Empty

    Private myFicheiroIni As String = String.Empty

    Private myAcessoSectores As String = String.Empty

    ''' <summary>
    ''' Backs Empresa_Uso, whose property name differs from the field name, and myEmpresa_Nome
    ''' likewise backs Empresa_Uso_Nome.
    ''' </summary>
    Private myEmpresa As String = String.Empty
    Private myEmpresa_Nome As String = String.Empty

    Private myVersao As String = String.Empty
    Private myModulos As String = String.Empty


    Property User_Id() As String
        Get
            Return myUserId
        End Get
        Set(ByVal Value As String)
            myUserId = Value
        End Set
    End Property

    Property User_Name() As String
        Get
            Return myUserName
        End Get
        Set(ByVal Value As String)
            myUserName = Value
        End Set
    End Property

    Property User_Nivel() As Integer
        Get
            Return myUserNivel
        End Get
        Set(ByVal Value As Integer)
            myUserNivel = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns whatever was last assigned, with no check that it is a usable connection string.
    ''' </summary>
    Property ConnectionString() As String
        Get
            Return myConnectionString
        End Get
        Set(ByVal Value As String)
            myConnectionString = Value
        End Set
    End Property

    Property Licenciado() As Boolean
        Get
            Return myLicenciado
        End Get
        Set(ByVal Value As Boolean)
            myLicenciado = Value
        End Set
    End Property

    Property VersaoDemo() As Boolean
        Get
            Return myVersaoDemo
        End Get
        Set(ByVal Value As Boolean)
            myVersaoDemo = Value
        End Set
    End Property

    Public Property Servidor() As String
        Get
            Return myServidor
        End Get
        Set(ByVal Value As String)
            myServidor = Value
        End Set
    End Property

    Public Property NomeBaseDados() As String
        Get
            Return myNomeBaseDados
        End Get
        Set(ByVal Value As String)
            myNomeBaseDados = Value
        End Set
    End Property


    Public Property SqlUser() As String
        Get
            Return mySqlUser
        End Get
        Set(ByVal Value As String)
            mySqlUser = Value
        End Set
    End Property

    Public Property SqlPassword() As String
        Get
            Return mySqlPassword
        End Get
        Set(ByVal Value As String)
            mySqlPassword = Value
        End Set
    End Property

    Public Property FicheiroIni() As String
        Get
            Return myFicheiroIni
        End Get
        Set(ByVal Value As String)
            myFicheiroIni = Value
        End Set
    End Property

    Public Property AcessoSectores() As String
        Get
            Return myAcessoSectores
        End Get
        Set(ByVal Value As String)
            myAcessoSectores = Value
        End Set
    End Property


    Public Property Empresa_Uso() As String
        Get
            Return myEmpresa
        End Get
        Set(ByVal Value As String)
            myEmpresa = Value
        End Set
    End Property

    Public Property Empresa_Uso_Nome() As String
        Get
            Return myEmpresa_Nome
        End Get
        Set(ByVal Value As String)
            myEmpresa_Nome = Value
        End Set
    End Property


    Public Property Versao() As String
        Get
            Return myVersao
        End Get
        Set(ByVal Value As String)
            myVersao = Value
        End Set
    End Property

    Public Property Modulos() As String
        Get
            Return myModulos
        End Get
        Set(ByVal Value As String)
            myModulos = Value
        End Set
    End Property


End Class
