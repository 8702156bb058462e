' Sign-in stand-in for the outside authentication library (Ralvaria.Authentication): it holds
' the login that the host program signed in; it checks no password and serves no sign-in.
Namespace Ralvaria.Authentication

    Public Class LoggedInUser
        Private Shared m_iLoginID As Integer = -1
        Private Shared m_iUserID As Integer = -1
        Private Shared m_bIsAdmin As Boolean
        Private Shared m_bCanEdit As Boolean
        Private Shared m_bAllowUpdateBadge As Boolean

        ''' <summary>Called by the host once its login is known.</summary>
        Public Shared Sub SignIn(iLoginID As Integer, iUserID As Integer, bIsAdmin As Boolean, bCanEdit As Boolean, bAllowUpdateBadge As Boolean)
            m_iLoginID = iLoginID
            m_iUserID = iUserID
            m_bIsAdmin = bIsAdmin
            m_bCanEdit = bCanEdit
            m_bAllowUpdateBadge = bAllowUpdateBadge
        End Sub

        Public Shared Function LoginID() As Integer
            Return m_iLoginID
        End Function

        Public Shared Function UserID() As Integer
            Return m_iUserID
        End Function

        Public Shared Function IsAdmin() As Boolean
            Return m_bIsAdmin
        End Function

        Public Shared Function CanEdit() As Boolean
            Return m_bCanEdit
        End Function

        Public Shared Function GetAllowUpdateBadge() As Boolean
            Return m_bAllowUpdateBadge
        End Function
    End Class

End Namespace
