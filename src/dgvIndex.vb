''' <summary>
''' Shared integer positions in two numbering schemes, the ROOT_ pair and the GOODS_ series, each
''' starting at 0.
''' </summary>
Public Class dgvIndex

    Public Shared ROOT_GOODS_NAME As Integer = 0
    Public Shared ROOT_PAGE_NUM As Integer = 1

    ' ユーザー指定でここより右側のカラムは非表示にできるようにする
    Public Shared GOODS_COMPAIR As Integer = 0
    ''' <summary>
    ''' Each GOODS_ value is one above the previous, so inserting a member means renumbering every
    ''' member below it.
    ''' </summary>
    Public Shared GOODS_PRICE As Integer = 1
    Public Shared GOODS_QUANTITY As Integer = 2
    Public Shared GOODS_POSTAGE As Integer = 3
    Public Shared GOODS_FEE As Integer = 4
    Public Shared GOODS_POINT As Integer = 5
    Public Shared GOODS_TOTAL_PRICE As Integer = 6
    Public Shared GOODS_INNER_QUANTITY As Integer = 7
    Public Shared GOODS_PER_PRICE As Integer = 8
    Public Shared GOODS_CARD As Integer = 9
    Public Shared GOODS_NOTE As Integer = 10
    Public Shared GOODS_SHOP_NAME As Integer = 11
    Public Shared GOODS_URL As Integer = 12
    Public Shared GOODS_QUERY_WORD As Integer = 13
    Public Shared GOODS_CATEGORY As Integer = 14
    ''' <summary>
    ''' Highest GOODS_ index, so the series holds 16 positions.
    ''' </summary>
    Public Shared GOODS_MIN_PRICE As Integer = 15

End Class
