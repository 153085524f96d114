Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One patient feedback row (table PatientFeedBack), keyed by FeedBackSlNo.
    ''' </summary>
    Public Class PFeedBackDto
        ''' <summary>
        ''' Only CancelFeedBack reads this, to pick the row it updates; InsertFeedBack leaves it
        ''' out.
        ''' </summary>
        Public Property FeedBackSlNo As String
        Public Property FeedBackFormSlNo As String
        Public Property FeedBackType As String
        Public Property PatientNo As String
        Public Property IPNo As String
        Public Property AdmissionDate As DateTime
        Public Property AssignedEmployee As String
        ''' <summary>
        ''' The statuses reach the database as 1 or 0: a cancelled row reads back CancelledStatus 1,
        ''' ClosedStatus 0.
        ''' </summary>
        Public Property ClosedStatus As Boolean
        Public Property CancelledStatus As Boolean
        Public Property CancelledUser As String
        Public Property UserCode As String
    End Class
End Namespace
