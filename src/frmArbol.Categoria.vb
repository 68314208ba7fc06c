' Defines, nested inside the frmArbol form, a data class whose constructor fills all seven
' category values at once; each value stays readable and writable afterwards through a public
' auto-property.
Partial Class frmArbol
    Inherits System.Windows.Forms.Form

    Class Categoria

        ''' <summary>
        ''' Stores each argument unchecked, so a Nothing description or any Int32 value is kept
        ''' exactly as passed.
        ''' </summary>
        Sub New(_IdCategoria As Int32, _IdCategoriaPadre As Int32, _Descripcion As String, _Posicion As Int32, _idRespuesta As Int32, _idAudio As Int32, _idTexto As Int32)
            Me.IdCategoria = _IdCategoria
            Me.IdCategoriaPadre = _IdCategoriaPadre
            Me.Descripcion = _Descripcion
            Me.Posicion = _Posicion
            Me.idRespuesta = _idRespuesta
            Me.idAudio = _idAudio
            Me.idTexto = _idTexto
        End Sub

        Property IdCategoria As Int32
        ''' <summary>
        ''' This holds a plain Int32, not a reference to another Categoria, so reaching the parent
        ''' object means looking it up by IdCategoria.
        ''' </summary>
        Property IdCategoriaPadre As Int32
        Property Descripcion As String
        Property Posicion As Int32
        Property idRespuesta As Int32
        Property idAudio As Int32
        Property idTexto As Int32

    End Class

End Class
