' Defines seven synchronization kinds in the Manager namespace, numbered 1 through 7.
Namespace Manager

    Public Enum TipoSync
        _SPE = 1

        _NEW = 2
        _CAN = 3
        _ELI = 4
        _NEWELI = 5
        _SERELI = 6
        _SERVER = 7
    End Enum


End Namespace
