Imports Cylaza.Mediware.CAS.Domain
Imports MySqlConnector

Namespace Cylaza.Mediware.CAS.Core
    Public Class HospitalBLL
        ''' <summary>
        ''' Opens a connection from the EMR connection string and reads HospitalCode from every row
        ''' in the order the server returns them; an empty table gives an empty list.
        ''' </summary>
        Public Function Retrieve(ByVal objCriteria As Criteria) As List(Of HospitalDto)
            Dim objHospitals As New List(Of HospitalDto)
            Using objConnection As New MySqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
                objConnection.Open()
                Using objReader = New MySqlCommand("SELECT HospitalCode FROM Hospital", objConnection).ExecuteReader()
                    While objReader.Read()
                        ' Each row becomes one HospitalDto; GetString needs a non-NULL value in
                        ' column 0.
                        objHospitals.Add(New HospitalDto With {.HospitalCode = objReader.GetString(0)})
                    End While
                End Using
            End Using
            Return objHospitals
        End Function
    End Class
End Namespace
