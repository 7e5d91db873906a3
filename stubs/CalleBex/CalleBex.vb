' Stand-in for CalleBex, the login service of the ECS 2000 host (a sign-in service, reached through COM,
' which can't be had here). It keeps one user in the process: it starts with the user of this process
' signed in (as the host would have him), Login signs SignInName in at SignInLevel, Logout signs him out,
' and each change raises LoginStatus on every cLoginLevelInfoClass. No dialog, password or user file.
Namespace CalleBexTypes

    Public Enum APPNAMECONST
        APP_NICHT_GESETZT
        APPNAME_IS_NOT_USED
        APP_DORDANOR_OBJECT_MANAGER
    End Enum

    Public Enum LLEVENTCONST
        TIMER_TICKED
        LL_LLEVENT_RELOGIN
        LLECSLLevent_BenutzerAbmelden
    End Enum

    Public Enum LOGINTYPECONST
        LL_LOGIN_DORDANOR2000 = 2
    End Enum

    ' Status of an application for the current user; the programs refuse it at 10 and 11.
    Public Enum LLOBJSTATUS
        ENABLED = 0
        DISABLED = 10
        INVISIBLE = 11
        LLSTA_APPNAME_NICHT_FREIGEGEBEN = DISABLED
        LLSTA_APPNAME_GESPERRT = INVISIBLE
        LLOS_Farbe_rot = DISABLED
        LLOS_Farbe_rot_blink = INVISIBLE
    End Enum

End Namespace

Namespace CalleBex

    Public Structure Type_CurrentUser
        Public UserName As String
        Public UserLoggedIn As Integer
        Public UserLoginLevel As Integer
    End Structure

    Public Interface cLoginLevel
        Property Language() As String
        ReadOnly Property UserLoggedIn() As Boolean
        ReadOnly Property Status(ByVal sAppName As String, Optional ByVal lIndex As Integer = -1) As CalleBexTypes.LLOBJSTATUS
        Function Login(Optional ByRef enuLoginType As CalleBexTypes.LOGINTYPECONST = CalleBexTypes.LOGINTYPECONST.LL_LOGIN_DORDANOR2000, Optional ByRef bCancel As Boolean = False) As Boolean
        Sub Logout(Optional ByVal bShutdown As Boolean = False)
        Function UpdateCurrentUser(ByRef udtCurUserData As Type_CurrentUser) As Boolean
    End Interface

    Public Interface cLoginLevelInfo
        Event LoginStatus(ByRef enuStatus As CalleBexTypes.LLEVENTCONST)
        Function SendMsg(ByVal enuDestID As CalleBexTypes.APPNAMECONST, ByVal enuStatus As CalleBexTypes.LLEVENTCONST) As Boolean
    End Interface

    Public Class cLoginLevelClass
        Implements cLoginLevel

        ''' <summary>Who Login signs in: the user of this process, at the level of an ordinary user.</summary>
        Public Shared SignInName As String = Environment.UserName
        Public Shared SignInLevel As Integer = 2

        Private Shared s_user As Type_CurrentUser = NeuerBenutzer()
        Private m_language As String = ""

        Private Shared Function NeuerBenutzer() As Type_CurrentUser
            Dim user As Type_CurrentUser
            user.UserName = SignInName
            user.UserLoggedIn = 1
            user.UserLoginLevel = SignInLevel
            Return user
        End Function

        Private Shared Sub setzeBenutzer(ByVal user As Type_CurrentUser, ByVal enuStatus As CalleBexTypes.LLEVENTCONST)
            If user.Equals(s_user) Then Return
            s_user = user
            cLoginLevelInfoClass.meldeStatus(enuStatus)
        End Sub

        Public Property Language() As String Implements cLoginLevel.Language
            Get
                Return m_language
            End Get
            Set(ByVal value As String)
                m_language = value
            End Set
        End Property

        Public ReadOnly Property UserLoggedIn() As Boolean Implements cLoginLevel.UserLoggedIn
            Get
                Return s_user.UserLoggedIn <> 0
            End Get
        End Property

        ''' <summary>An application is open to a signed-in user and closed to nobody.</summary>
        Public ReadOnly Property Status(ByVal sAppName As String, Optional ByVal lIndex As Integer = -1) As CalleBexTypes.LLOBJSTATUS Implements cLoginLevel.Status
            Get
                If UserLoggedIn Then Return CalleBexTypes.LLOBJSTATUS.ENABLED
                Return CalleBexTypes.LLOBJSTATUS.DISABLED
            End Get
        End Property

        Public Function Login(Optional ByRef enuLoginType As CalleBexTypes.LOGINTYPECONST = CalleBexTypes.LOGINTYPECONST.LL_LOGIN_DORDANOR2000, Optional ByRef bCancel As Boolean = False) As Boolean Implements cLoginLevel.Login
            bCancel = False
            setzeBenutzer(NeuerBenutzer(), CalleBexTypes.LLEVENTCONST.LL_LLEVENT_RELOGIN)
            Return True
        End Function

        Public Sub Logout(Optional ByVal bShutdown As Boolean = False) Implements cLoginLevel.Logout
            setzeBenutzer(New Type_CurrentUser With {.UserName = ""}, CalleBexTypes.LLEVENTCONST.LLECSLLevent_BenutzerAbmelden)
        End Sub

        Public Function UpdateCurrentUser(ByRef udtCurUserData As Type_CurrentUser) As Boolean Implements cLoginLevel.UpdateCurrentUser
            udtCurUserData = s_user
            Return True
        End Function

    End Class

    Public Class cLoginLevelInfoClass
        Implements cLoginLevelInfo

        Public Event LoginStatus(ByRef enuStatus As CalleBexTypes.LLEVENTCONST) Implements cLoginLevelInfo.LoginStatus

        Private Shared Event StatusGeaendert(ByVal enuStatus As CalleBexTypes.LLEVENTCONST)

        Public Sub New()
            AddHandler StatusGeaendert, AddressOf weitergeben
        End Sub

        Friend Shared Sub meldeStatus(ByVal enuStatus As CalleBexTypes.LLEVENTCONST)
            RaiseEvent StatusGeaendert(enuStatus)
        End Sub

        Private Sub weitergeben(ByVal enuStatus As CalleBexTypes.LLEVENTCONST)
            RaiseEvent LoginStatus(enuStatus)
        End Sub

        ''' <summary>No other program listens here; the message counts as sent.</summary>
        Public Function SendMsg(ByVal enuDestID As CalleBexTypes.APPNAMECONST, ByVal enuStatus As CalleBexTypes.LLEVENTCONST) As Boolean Implements cLoginLevelInfo.SendMsg
            Return True
        End Function

    End Class

End Namespace
