Imports System.Web.Script.Serialization

Namespace NiconamaJson
''' <summary>
''' Members are filled by name from the JSON, so renaming a field stops that key from being read.
''' Absent keys leave Nothing, 0 or False.
''' </summary>
Public Class NiconamaData
    Public site As site
    Public user As user
    Public program As program
End Class
Public Class site
    Public relive As relive
    Public frontendId As Integer
End Class
Public Class user
    Public id As String
End Class
Public Class program
    Public nicoliveProgramId As String
    Public title As String
    Public openTime As String
    Public beginTime As String
    Public vposBaseTime As String
    Public endTime As String
    Public scheduledEndTime As String
    Public status As String
    Public isTimeshiftDownloadEnabled As Boolean
End Class
Public Class relive
    Public webSocketUrl As String
End Class

''' <summary>
''' One shape covers several message kinds; which of data and body is filled depends on type.
''' </summary>
Public Class ViewSession
    Public type As String
    Public data As data
    Public body As body
End Class

Public Class body
    Public code As String
End Class

''' <summary>
''' Holds fields from different message kinds together, and those not present in a message stay at
''' their defaults.
''' </summary>
Public Class data
    Public name As String
    Public messageServer As messageServer
    Public threadId As String
    ''' <summary>
    ''' Times are kept as strings and are not parsed here.
    ''' </summary>
    Public currentMs As String
    Public begin As String
    Public chat As chat

    Public code As String
    Public yourPostKey As String
    Public keepIntervalSec As Integer
End Class

Public Class messageServer
    Public uri As String
End Class

Public Class chatData
    Public thread As thread
    Public chat As chat
End Class

Public Class thread
    Public resultcode As String
    Public aj As String
    Public server_time As String
    Public last_res As String
    Public ticket As String
End Class

Public Class chat

    Public thread As String
    Public vpos As Long
    ''' <summary>
    ''' Bracketed because Date is a Visual Basic keyword.
    ''' </summary>
    Public [date] As Long
    Public date_usec As Long
    Public no As String
    Public mail As String
    Public user_id As String
    Public premium As Integer
    Public anonymity As Integer
    Public content As String
    Public restricted As Boolean
    Public yourpost As Integer
End Class

End Namespace
