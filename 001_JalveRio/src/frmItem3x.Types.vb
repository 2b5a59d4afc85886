Partial Public Class frmItem3x

    ''' <summary>
    ''' The item property views. Book is property id 1, as in frmItem4x; it is the only view that
    ''' saves anything.
    ''' </summary>
    Private Enum itemPropViewsEnum
        book = 1
        desserts
        drinks
        DVD
        electronic_item
        Hardware
        Medicare
        Noodles
        Photo
        playstation_game
        restaurant
        Salon
        Service
        Ticket
        book_ticket
        yamaha
        steak
        hair_color
        hair_wash
        hair_cut
        facial
        membership
        jasper
        dress
    End Enum

End Class
