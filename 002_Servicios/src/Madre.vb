''' <summary>
''' Formulario base de la piel (skin) de las pantallas. Sus recursos (Madre.resx) llevan las
''' imágenes de la barra de título que Acceso.Skin lee con ResourceManager(GetType(Madre)); las que
''' faltan quedan en blanco.
''' </summary>
Public Class Madre
    Inherits System.Windows.Forms.Form

End Class
