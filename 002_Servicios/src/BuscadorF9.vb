''' <summary>
''' Buscador de productos de la tecla F9: la misma grilla que BuscadoresGrilla; MdBuscador le fija
''' la tabla PRODUCTOS y las columnas de stock y descuento.
''' </summary>
Public Class BuscadorF9
    Inherits BuscadoresGrilla

End Class
