''' <summary>
''' Holds the details of one campaign link to be clicked as plain public fields: product names and
''' search strings, IDs and product codes, shop name and URL, entrant count, winner slots,
''' remaining, start and end times, keyword, dummy marker, three question and answer pairs, entry
''' page URL and area. Only PosInList is an Integer. There is no behaviour, so callers fill and read
''' the fields directly.
''' </summary>
Public Class ClickLineInfo
    'クリックするリンクの情報
    Public PresentName As String 'オブジェクト商品名
    Public PresentNameZen As String '全字検索文字
    Public PresentName2 As String    '検索文字2
    Public PresentNameAppPg As String
    Public PresentSubName As String '商品名2
    Public PresentId As String 'オブジェクトID
    Public PresentNameInConfirm As String '確認画面での商品名
    Public HotelCode As String
    Public ShopName As String           '店名
    Public ShopURL As String           'ショップURL
    Public ShopNameInConfirm As String '確認画面での店名
    Public PosInList As Integer 'リストでの位置
    Public ShohinCode As String '商品コード
    Public ShohinCodeInURL As String '商品コード
    Public Oubosu As String 'クリック時の応募者数
    Public Tousenshasu As String '当選者枠
    Public TimeRemained As String '残りクリック時間
    Public ShuryoTime As String '終了時間
    Public KaishiTime As String '開始時間
    Public ChosaLc2 As String '開始時点での基準クリック時間
    Public KeyWord As String 'キーワード
    Public IsDummy As String 'ダミー？
    Public Question1 As String
    Public Question2 As String
    Public Question3 As String
    Public Answer1 As String
    Public Answer2 As String
    Public Answer3 As String
    Public ApplyPageURL As String 'クリック時URL
    Public Area As String
End Class
