' Gives the two panel orientations: horizontal is 10, vertical 20.
Namespace BaseForms
Public Enum TiposDePanel
    eHorizontal = 10
    eVertical = 20
End Enum
End Namespace
