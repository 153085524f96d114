Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One application log row (table AppLog): what was done to which document, by whom and why.
    ''' </summary>
    Public Class ApplogDto
        Public Property APC_DOCNO As String
        Public Property APD_DOCDATE As DateTime
        Public Property APC_BEFORE As String
        Public Property APC_ACTION As String
        Public Property APC_AFTER As String
        Public Property PT_NO As String
        Public Property US_CODE As String
        Public Property APC_REASON As String
        Public Property CREATED_US_CODE As String
        Public Property APC_MHCODE As String
        Public Property APC_MACHINE As String
        Public Property APC_OSUSER As String
        Public Property APC_MODULEFROM As String
    End Class
End Namespace
