Partial Public Class CommonTypeDef

    ''' <summary>
    ''' Codes that Document's item lists are read with. Like the rest of CommonTypeDef it holds
    ''' no state.
    ''' </summary>
    Public Class Document

        Public Class PostCalPattern
            ''' <summary>
            ''' Field of a PostCalPatterInfo record that UpdatePostCalPatterInfoLinkItem replaces.
            ''' </summary>
            Public Enum ItemKind
                TotalColumn = 4         '集計項目名
            End Enum
        End Class

        Public Class ExtItemInfo
            ''' <summary>
            ''' Values of GetExtItemExtPostInfoId: 1 for an ExtItemInfo entry (listed under
            ''' COMMON_084 in ItemListUtility).
            ''' </summary>
            Public Enum ItemCommand
                PostItem = 1
            End Enum
        End Class

    End Class

End Class
