''' <summary>
''' Holds the parsed and layout values of one comment as public fields that any caller can read or
''' change directly; most flags start False, while bFirst and isFirstDraw start True.
''' </summary>
Public Class clsComment
    Public no As String = Nothing
    Public vpos As Int64
    Public comment As String
    Public rawComment As String
    Public x As Double = 0
    Public y As Double = 0
    Public wait As Double = 0
    Public bPosCommit As Boolean = False
    Public width As Double
    Public height As Double
    Public mail As String
    ''' <summary>
    ''' Each instance gets its own empty set; a HashSet keeps one entry per distinct string, so
    ''' adding the same command twice has no effect, and the default comparer makes lookups
    ''' case-sensitive.
    ''' </summary>
    Public cmds As New HashSet(Of String)()
    Public colorRGB As Color
    Public userId As String
    Public postDate As String
    Public dateUsec As String
    Public name As String
    Public isDefaultColor As Boolean = False
    Public premium As String
    Public complete As Boolean = False
    Public commentShiftTime As Int64
    Public fontSize As Single
    Public isPerm As Boolean = False
    Public locale As String = Nothing
    Public bFirst As Boolean = True
    Public bDrawing As Boolean = False
    Public anonymity As String
    Public diffX As Double = 0
    Public diffY As Double = 0
    Public isBSP As Boolean = False
    Public commentThrowNg As Boolean = False
    Public score As String
    Public nicoru As Integer
    Public isNg As Boolean = False
    Public isUe As Boolean = False
    Public isShita As Boolean = False
    Public isBig As Boolean = False
    Public isSmall As Boolean = False
    Public isMedium As Boolean = False
    Public IsInvisible As Boolean = False
    Public isFull As Boolean = False
    Public isLeft As Boolean = False
    Public isRight As Boolean = False
    ''' <summary>
    ''' Stays Nothing until a rendered bitmap is assigned, so readers must check it before use.
    ''' </summary>
    Public imgSrc As System.Windows.Media.Imaging.RenderTargetBitmap = Nothing
    Public windowWidth As Double
    Public windowHeight As Double
    Public rows As Integer = 0
    Public bFirstComment As Boolean = False
    Public is184 As Boolean = False
    Public fork As String = Nothing
    Public deleted As String
    Public isDeleted As Boolean = False
    Public selfComment As Boolean = False
    Public bReset As Boolean = False
    Public attributes As Xml.XmlAttributeCollection
    ''' <summary>
    ''' The default of 3000 applies unless a caller overwrites it; this class does not fix its unit.
    ''' </summary>
    Public displayTime As Integer = 3000

    ''' <summary>
    ''' The product 10000 * 3 is evaluated once per instance, giving 30000, well within Integer
    ''' range.
    ''' </summary>
    Public validTime As Integer = 10000 * 3
    Public isFixPos As Boolean = False
    Public fixPosX As Double = 0
    Public fixPosY As Double = 0
    Public isVoteStart As Boolean = False
    Public isVoteStop As Boolean = False
    Public isFarreComment As Boolean = False
    Public isPriority As Boolean = False
    Public isEnder As Boolean = False
    Public isCommentArtFont As Boolean = False
    Public isGothic As Boolean = False
    Public isMincho As Boolean = False
    Public isDefont As Boolean = False
    Public isNaka As Boolean = False
    Public isBouyomichan As Boolean = False
    Public isYoutubeCaption As Boolean = False
    Public isNiconamaInfo As Boolean = False
    Public isSuperChat As Boolean = False
    Public isNewSponsor As Boolean = False
    Public isGiftSend As Boolean = False
    Public isGiftRecv As Boolean = False
    Public isSponsor As Boolean = False
    Public commentCount As Integer = 0
    Public extraComment As Boolean = False
    Public isPaddingComment As Boolean = False

    Public opacity As Double = 1
    Public amountText As String = Nothing
    Public amount As Double = 0
    Public isModerator As Boolean = False
    Public isOwner As Boolean = False
    Public isVerified As Boolean = False
    Public youtubeIconUrl As String = Nothing
    Public youtubeStickerUrl As String = Nothing
    Public id As String = Nothing
    Public userIconBase64 As String = Nothing
    ''' <summary>
    ''' Each instance starts with its own empty list; each entry is one clsRuns segment of text or
    ''' emoji.
    ''' </summary>
    Public runs As New List(Of clsRuns)
    Public badgeImaegUrl As String = Nothing
    Public isFirstDraw As Boolean = True
    Public isDoubleResize As Boolean = False
    Public headerPrimaryText As String = Nothing
    Public source As String = Nothing
    Public thread As String = Nothing
    Public isMyPost As Boolean = False
    ''' <summary>
    ''' With no As clause, the result is typed Object. Maps fork "1" to "owner", "2" to "easy" and
    ''' any other value to "main"; a Nothing fork compares equal to the empty string under VB string
    ''' comparison, so it also yields "main".
    ''' </summary>
    Public Function getThreadFork()
        If fork = "1" Then
            Return "owner"
        ElseIf fork = "2" Then
            Return "easy"
        Else
            Return "main"
        End If
    End Function
End Class

''' <summary>
''' One segment of a comment's content; text and both emoji fields start as Nothing, and callers
''' decide which of them to fill.
''' </summary>
Public Class clsRuns
    Public text As String = Nothing
    Public emojiId As String = Nothing
    Public emojiUrl As String = Nothing
End Class
