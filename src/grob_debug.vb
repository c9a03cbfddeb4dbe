Module grob_debug
    ' Super-user state: SuperStart comes from the stored settings (LoadSetting_App), and
    ' FlgSuperUser follows the main window's MenuSystem_Password item.
    Friend FlgSuperUser As Boolean = False
    Friend SuperStart As Boolean = False
End Module
