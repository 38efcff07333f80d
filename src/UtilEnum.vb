''' <summary>
''' Declares two Integer enumerations whose members take implicit values from zero.
''' </summary>
Public Enum eLogMsg
    LOG_SOURCE
End Enum
Public Enum eMenuMsg
    ''' <summary>
    ''' Values run 0, 1, 2 in declaration order.
    ''' </summary>
    MENU_FRM_NANME
    MENU_FRM_PASWD
    MENU_FRM_CHAR
End Enum
