Namespace Cylaza.Mediware.CAS.Core
    Public Class OpConsultBLL
        ''' <summary>
        ''' Frees the consultation room sRoomCode when the visit sVscSlno holds it: "Success" when
        ''' a room was freed, "Failed" otherwise.
        ''' </summary>
        Public Function Releaseroom(sRoomCode As String, sVscSlno As String) As String
            If Execute("UPDATE ConsultRoom SET Vsc_Slno = NULL WHERE Rm_Code = ? AND Vsc_Slno = ?", sRoomCode, sVscSlno) > 0 Then
                Return "Success"
            End If
            Return "Failed"
        End Function
    End Class
End Namespace
