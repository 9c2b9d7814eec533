''' <summary>
''' Provides one product check whose answer is fixed and does not depend on any input or stored
''' state.
''' </summary>
Module ReadTheWebProduct
    Private bLoadedFromRegistry As Boolean
    Private bReadTheWebOnly As Boolean

    ''' <summary>
    ''' Always returns False.
    ''' </summary>
    Public Function IsReadTheWebProduct() As Boolean
        IsReadTheWebProduct = False
        Return IsReadTheWebProduct
    End Function

End Module
