Partial Module Globali

    ''' <summary>
    ''' Unit of the positions and sizes that Laser reads and writes (frm_main shows millimetres).
    ''' </summary>
    Public Enum UnitaMisura
        Millimetri
    End Enum

    ''' <summary>
    ''' Point of the object that a position refers to.
    ''' </summary>
    Public Enum TipoCentro
        Centro
    End Enum

End Module
