' GetComment is a request body whose params, targets list and additionals start as new instances,
' so callers can add targets and set additionals.when without creating those objects first.
' Comment is the matching reply shape: meta.status, then data with globalComments counts and
' threads. Each thread holds its comments with vposMs, body, commands, nicoruCount and user
' details.
Namespace NvComment

Public Class GetComment
    Public [params] As New [params]
    Public threadKey As String
    Public additionals As New additionals
End Class
Public Class [params]
    Public targets As New List(Of targets)
    Public language As String
End Class
Public Class targets
    Public id As String
    Public fork As String
End Class
Public Class additionals
    Public [when] As Long
End Class
Public Class Comment
    Public meta As meta
    Public data As data
End Class
Public Class meta
    Public status As Integer
End Class
Public Class data
    Public globalComments As List(Of globalComments)
    Public threads As List(Of threads)
End Class
Public Class globalComments
    Public id As String
    Public count As Integer
End Class
Public Class threads
    Public id As String
    Public fork As String
    Public commentCount As Integer
    Public comments As List(Of comments)
End Class
Public Class comments
    Public id As String
    Public no As Integer
    Public vposMs As Long
    Public body As String
    Public commands As List(Of String)
    Public userId As String
    Public isPremium As Boolean
    Public score As Integer
    Public postedAt As String
    Public nicoruCount As Integer
    Public nicoruId As String
    Public source As String
    Public isMyPost As Boolean
End Class
End Namespace
