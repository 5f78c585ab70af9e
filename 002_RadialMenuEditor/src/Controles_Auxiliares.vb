''' <summary>
''' Read-only list entries for combo boxes: each stores the values given to its constructor and
''' returns only its display text from ToString, so a combo shows that text while the caller reads
''' the extra data back from the selected item. ListItemGenerico pairs the text with a value of any
''' type; ListItemTanque carries a name, a kind string and an index.
''' </summary>
Public Class ListItemGenerico(Of Tipo)
    Private mTexto As String
    Private mValor As Tipo
    Public Sub New(ByVal pTexto As String, ByVal pValor As Tipo)
        mTexto = pTexto
        mValor = pValor
    End Sub
    Public ReadOnly Property Texto() As String
        Get
            Return mTexto
        End Get
    End Property

    Public ReadOnly Property Valor() As Tipo
        Get
            Return mValor
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mTexto
    End Function

End Class

''' <summary>
''' Entry of the vehicle combo. Tipo "Alias" marks the only entries that can be renamed or removed,
''' and ToString gives the name that FindStringExact matches.
''' </summary>
Public Class ListItemTanque
    Private mNombreTanque As String
    Private mTipo As String
    Private mIndice As Integer

    Public Sub New(ByVal pNombreTanque As String, ByVal pTipo As String, ByVal pIndice As Integer)
        mNombreTanque = pNombreTanque
        mTipo = pTipo
        mIndice = pIndice
    End Sub

    Public ReadOnly Property NombreTanque() As String
        Get
            Return mNombreTanque
        End Get
    End Property

    Public ReadOnly Property Tipo() As String
        Get
            Return mTipo
        End Get
    End Property

    ''' <summary>
    ''' Indice is returned exactly as passed in; nothing here checks it against a position in any
    ''' list.
    ''' </summary>
    Public ReadOnly Property Indice() As Integer
        Get
            Return mIndice
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mNombreTanque
    End Function
End Class
