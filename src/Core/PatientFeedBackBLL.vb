Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Each method is a single DataAccess.Execute call on its own connection, so an insert and a
    ''' later cancel never share a transaction.
    ''' </summary>
    Public Class PatientFeedBackBLL
        ''' <summary>
        ''' The nine dto values fill the nine ? markers in column order; FeedBackSlNo and
        ''' CancelledUser are not written here.
        ''' </summary>
        Public Sub InsertFeedBack(objFeedBack As PFeedBackDto)
            Execute("INSERT INTO PatientFeedBack (FeedBackFormSlNo, FeedBackType, PatientNo, IPNo, AdmissionDate, AssignedEmployee, ClosedStatus, CancelledStatus, UserCode) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
                    objFeedBack.FeedBackFormSlNo, objFeedBack.FeedBackType, objFeedBack.PatientNo, objFeedBack.IPNo, objFeedBack.AdmissionDate,
                    objFeedBack.AssignedEmployee, objFeedBack.ClosedStatus, objFeedBack.CancelledStatus, objFeedBack.UserCode)
        End Sub

        ''' <summary>
        ''' Marks the feedback FeedBackSlNo with the dto's statuses and cancelling user.
        ''' </summary>
        Public Sub CancelFeedBack(objFeedBack As PFeedBackDto)
            ' The four new values come first and FeedBackSlNo last, matching the markers; an
            ' unknown serial updates nothing and raises nothing.
            Execute("UPDATE PatientFeedBack SET ClosedStatus = ?, CancelledStatus = ?, CancelledUser = ?, UserCode = ? WHERE FeedBackSlNo = ?",
                    objFeedBack.ClosedStatus, objFeedBack.CancelledStatus, objFeedBack.CancelledUser, objFeedBack.UserCode, objFeedBack.FeedBackSlNo)
        End Sub
    End Class
End Namespace
