' Plain classes whose public fields mirror the nested key names of a live chat replay JSON
' payload, so a deserializer that matches keys to field names can build the object graph.
' Continuation data carries the token and wait time for fetching the next batch. Actions carry
' chat items, either directly or wrapped in a replay action that also holds a video offset. Each
' item exposes one field per renderer kind, and shared leaf types such as message, runs and
' thumbnails are reused across renderers.
Namespace YoutubeLiveReplayChatJson
    ''' <summary>
    ''' Three sibling fields, one per variant of continuation data; none is initialised, so each is
    ''' Nothing unless filled, and a reader has to test which one is present.
    ''' </summary>
    Public Class continuations
        Public liveChatReplayContinuationData As liveChatReplayContinuationData
        Public timedContinuationData As timedContinuationData
        Public invalidationContinuationData As invalidationContinuationData
    End Class

    ''' <summary>
    ''' Invalidation and timed continuations share one shape: the next token plus a wait in
    ''' milliseconds, held as Integer, which covers up to about 24.8 days.
    ''' </summary>
    Public Class invalidationContinuationData
        Public timeoutMs As Integer
        Public continuation As String
    End Class

    Public Class timedContinuationData
        Public timeoutMs As Integer
        Public continuation As String
    End Class

    Public Class liveChatReplayContinuationData
        ''' <summary>
        ''' Here the wait is expressed as the time until the last message, in milliseconds, rather
        ''' than as a fixed timeout.
        ''' </summary>
        Public timeUntilLastMessageMsec As Integer
        Public continuation As String
    End Class

    ''' <summary>
    ''' A top-level action may be a replay wrapper or a direct add action, so code handling both
    ''' cases tests each field for Nothing.
    ''' </summary>
    Public Class actions
        Public replayChatItemAction As replayChatItemAction
        Public addChatItemAction As addChatItemAction
        Public addLiveChatTickerItemAction As addLiveChatTickerItemAction
    End Class

    Public Class replayChatItemAction
        ''' <summary>
        ''' Nested entries use actions2, which has no replayChatItemAction field, so replay wrapping
        ''' is at most one level deep.
        ''' </summary>
        Public actions As List(Of actions2)
        ''' <summary>
        ''' The offset is kept as a String, so it must be parsed before any numeric comparison or
        ''' sorting.
        ''' </summary>
        Public videoOffsetTimeMsec As String
    End Class

    Public Class actions2
        Public addChatItemAction As addChatItemAction
        Public addLiveChatTickerItemAction As addLiveChatTickerItemAction
    End Class

    Public Class addChatItemAction
        Public item As item
    End Class

    Public Class addLiveChatTickerItemAction
        Public item As item
    End Class

    ''' <summary>
    ''' Every renderer field starts as Nothing; code reading an item finds the non-Nothing one to
    ''' learn what kind of chat entry it is.
    ''' </summary>
    Public Class item
        Public liveChatTextMessageRenderer As liveChatTextMessageRenderer
        Public liveChatPaidMessageRenderer As liveChatPaidMessageRenderer
        Public liveChatMembershipItemRenderer As liveChatMembershipItemRenderer
        Public liveChatTickerPaidMessageItemRenderer As liveChatTickerPaidMessageItemRenderer
        Public liveChatPaidStickerRenderer As liveChatPaidStickerRenderer
        Public liveChatSponsorshipsGiftPurchaseAnnouncementRenderer As liveChatSponsorshipsGiftPurchaseAnnouncementRenderer
        Public liveChatSponsorshipsGiftRedemptionAnnouncementRenderer As liveChatSponsorshipsGiftRedemptionAnnouncementRenderer
    End Class

    Public Class liveChatSponsorshipsGiftPurchaseAnnouncementRenderer
        Public id As String
        ''' <summary>
        ''' Microsecond timestamps need Long, because Integer tops out at 2,147,483,647 µs, which is
        ''' only about 35.8 minutes.
        ''' </summary>
        Public timestampUsec As Long
        Public authorExternalChannelId As String
        Public header As header
    End Class

    Public Class liveChatSponsorshipsGiftRedemptionAnnouncementRenderer
        Public id As String
        Public timestampUsec As Long
        Public authorExternalChannelId As String
        Public authorName As authorName
        Public authorPhoto As authorPhoto
        Public message As message
    End Class

    Public Class header
        Public liveChatSponsorshipsHeaderRenderer As liveChatSponsorshipsHeaderRenderer
    End Class

    Public Class liveChatSponsorshipsHeaderRenderer
        Public authorName As authorName
        Public authorPhoto As authorPhoto
        Public authorBadges As List(Of authorBadges)
        Public primaryText As primaryText
    End Class

    Public Class primaryText
        Public runs As List(Of runs)
    End Class

    Public Class liveChatTickerPaidMessageItemRenderer
        ''' <summary>
        ''' The amount is display text, not a number, so any arithmetic on it needs parsing first.
        ''' </summary>
        Public amount As amount
        Public authorPhoto As authorPhoto
        Public endBackgroundColor As String
        Public showItemEndpoint As showItemEndpoint
    End Class

    Public Class amount
        Public simpleText As String
    End Class


    ''' <summary>
    ''' A plain chat message: its text is in message, and its badges are a list because one author
    ''' can show several.
    ''' </summary>
    Public Class liveChatTextMessageRenderer
        Public message As message
        Public authorName As authorName
        Public authorPhoto As authorPhoto
        Public timestampUsec As Long
        Public authorBadges As List(Of authorBadges)
        Public authorExternalChannelId As String
    End Class

    Public Class authorBadges
        Public liveChatAuthorBadgeRenderer As liveChatAuthorBadgeRenderer
    End Class

    ''' <summary>
    ''' A badge carries either a built-in icon type or a custom thumbnail image, so readers check
    ''' both fields.
    ''' </summary>
    Public Class liveChatAuthorBadgeRenderer
        Public icon As icon
        Public customThumbnail As customThumbnail
    End Class

    Public Class icon
        Public iconType As String
    End Class

    Public Class customThumbnail
        Public thumbnails As List(Of thumbnails)
    End Class


    Public Class liveChatPaidMessageRenderer
        Public message As message
        Public authorName As authorName
        Public authorPhoto As authorPhoto
        Public purchaseAmountText As purchaseAmountText
        Public timestampUsec As Long
        Public authorExternalChannelId As String
        Public bodyBackgroundColor As String
    End Class

    Public Class liveChatPaidStickerRenderer
        Public message As message
        Public authorName As authorName
        Public authorPhoto As authorPhoto
        Public sticker As sticker
        Public purchaseAmountText As purchaseAmountText
        Public timestampUsec As Long
        Public authorExternalChannelId As String
        Public backgroundColor As String
    End Class


    Public Class liveChatTickerSponsorItemRenderer
        Public headerSubtext As headerSubtext
        Public detailText As detailText
        Public showItemEndpoint As showItemEndpoint
        Public authorName As authorName
        Public authorPhoto As authorPhoto
        Public purchaseAmountText As purchaseAmountText
        Public timestampUsec As Long
        Public authorExternalChannelId As String
        Public bodyBackgroundColor As String
    End Class

    Public Class liveChatMembershipItemRenderer
        Public headerSubtext As headerSubtext
        Public headerPrimaryText As headerPrimaryText
        Public message As message
        Public detailText As detailText
        Public showItemEndpoint As showItemEndpoint

        Public authorName As authorName
        Public authorPhoto As authorPhoto
        Public purchaseAmountText As purchaseAmountText
        Public timestampUsec As Long
        Public authorExternalChannelId As String
        Public bodyBackgroundColor As String
        Public authorBadges As List(Of authorBadges)
    End Class

    Public Class showItemEndpoint

        Public showLiveChatItemEndpoint As showLiveChatItemEndpoint
    End Class

    Public Class showLiveChatItemEndpoint
        Public renderer As renderer
    End Class

    ''' <summary>
    ''' A ticker entry points, through showItemEndpoint and showLiveChatItemEndpoint, to a full
    ''' membership or paid message renderer, so the ticker type holds only summary fields such as
    ''' amount and colour.
    ''' </summary>
    Public Class renderer
        Public liveChatMembershipItemRenderer As liveChatMembershipItemRenderer
        Public liveChatPaidMessageRenderer As liveChatPaidMessageRenderer
    End Class


    Public Class headerSubtext
        Public simpleText As String
        Public runs As List(Of runs)
    End Class

    Public Class headerPrimaryText
        Public simpleText As String
        Public runs As List(Of runs)
    End Class

    ''' <summary>
    ''' Text arrives either as a single simpleText or as a runs list; both fields can be Nothing, so
    ''' readers check each.
    ''' </summary>
    Public Class message
        Public simpleText As String
        Public runs As List(Of runs)
    End Class

    Public Class detailText
        Public runs As List(Of runs)
    End Class

    ''' <summary>
    ''' A run holds either plain text or an emoji, and the runs of a list, read in order, make up
    ''' the full text.
    ''' </summary>
    Public Class runs
        Public text As String
        Public emoji As emoji
    End Class

    Public Class emoji
        Public emojiId As String
        ''' <summary>
        ''' One emoji can have several shortcut strings, so they are kept as a list.
        ''' </summary>
        Public shortcuts As List(Of String)
        Public image As image
    End Class

    Public Class image
        Public thumbnails As List(Of thumbnails)
    End Class

    Public Class authorName
        Public simpleText As String
    End Class

    Public Class authorPhoto
        Public thumbnails As List(Of thumbnails)
    End Class

    Public Class sticker
        Public thumbnails As List(Of thumbnails)
    End Class

    Public Class purchaseAmountText
        Public simpleText As String
    End Class

    ''' <summary>
    ''' Image lists hold one url per entry; authorPhoto, sticker, emoji image and badge thumbnails
    ''' all reuse this type.
    ''' </summary>
    Public Class thumbnails
        Public url As String
    End Class
End Namespace
