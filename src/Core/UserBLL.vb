Namespace Cylaza.Sysatro.CAS.Core
    Public Class UserBLL
        ''' <summary>The user's row (HoCode, CounterCode, UserCode, UserName, LbCode) when the password is right, else Nothing.</summary>
        Public Function GetUser(userCode As String, password As String) As DataRow
            ' The database hashes the password as hex SHA-256 of its UTF-8 bytes and compares it
            ' with password_hash, so the plain password is sent only as a parameter. The column
            ' aliases are the session keys that Login copies.
            Dim dt As DataTable = DataAccess.GetTable("SELECT ho_code AS HoCode, counter_code AS CounterCode, user_code AS UserCode, user_name AS UserName," &
                                                      " lb_code AS LbCode FROM app_user WHERE user_code = @user" &
                                                      " AND password_hash = encode(sha256(convert_to(@password, 'UTF8')), 'hex')",
                                                      "user", userCode, "password", password)
            ' Only the first matching row is returned.
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function
    End Class
End Namespace
