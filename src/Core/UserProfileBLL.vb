Imports Cylaza.Mediware.CAS.Domain
Imports MySqlConnector

Namespace Cylaza.Mediware.CAS.Core
    Public Class UserProfileBLL
        ''' <summary>
        ''' Looks up the row whose UserName and UserPassword both equal the arguments, comparing the
        ''' password exactly as it is stored; with no match it returns an empty UserProfileDto
        ''' rather than Nothing, so a caller can tell failure only by the empty fields.
        ''' </summary>
        Public Function ValidateUser(ByVal sUserName As String, ByVal sPassword As String) As UserProfileDto
            Dim objUserProfileDto As New UserProfileDto
            Using objConnection As New MySqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
                objConnection.Open()
                Dim objCommand As New MySqlCommand("SELECT UserCode, UserName, UserRealName, UserDesignation, GroupCode, UserPassword, DoctorCode " &
                                                   "FROM UserProfile WHERE UserName = @UserName AND UserPassword = @UserPassword", objConnection)
                ' Both values go in as parameters, so quotes in a user name or password stay data
                ' and do not change the SQL text.
                objCommand.Parameters.AddWithValue("@UserName", sUserName)
                objCommand.Parameters.AddWithValue("@UserPassword", sPassword)
                Using objReader = objCommand.ExecuteReader()
                    ' Only the first matching row is read, and any duplicates are ignored; each
                    ' GetString below needs a non-NULL column, DoctorCode included.
                    If objReader.Read() Then
                        objUserProfileDto.UserCode = objReader.GetString(0)
                        objUserProfileDto.UserName = objReader.GetString(1)
                        objUserProfileDto.UserRealName = objReader.GetString(2)
                        objUserProfileDto.UserDesignation = objReader.GetString(3)
                        objUserProfileDto.GroupCode = objReader.GetString(4)
                        objUserProfileDto.UserPassword = objReader.GetString(5)
                        objUserProfileDto.DoctorCode = objReader.GetString(6)
                    End If
                End Using
            End Using
            Return objUserProfileDto
        End Function
    End Class
End Namespace
