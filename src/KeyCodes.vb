''' <summary>
''' Names the front-panel keys by integer code, grouped into navigation, action, file, numeric
''' entry, setup, display and system keys. Codes fall between 50 and 113, are all distinct and are
''' not ordered by group, so a key must be matched by its member rather than by a range.
''' </summary>
Module KeyCodes

#Region " Front Panel Key Enum "
    Enum FPKEY
        'Arrows and Softkey Navigation
        NAV_LEFT = 50
        NAV_RIGHT = 52
        NAV_CENTER = 59
        NAV_DOWN = 58
        NAV_UP = 51
        NAV_CLOSE = 74
        NAV_CHANGEVIEW = 67
        NAV_NEXT = 68
        NAV_HELP = 69

        ACTION_MEASURE = 60
        ACTION_NORMALIZE = 53
        ACTION_LENGTH = 66
        ACTION_CANCEL = 61

        FILE_SAVE = 54
        FILE_RECALL = 70
        FILE_EXPORT = 86
        FILE_PRINT = 78

        'Numeric Entry
        NUM_0 = 106
        ''' <summary>
        ''' Digit codes are not sequential, so a digit cannot be computed from its code; NUM_1 minus
        ''' NUM_0 is 98 minus 106, or -8.
        ''' </summary>
        NUM_1 = 98
        NUM_2 = 99
        NUM_3 = 92
        NUM_4 = 90
        NUM_5 = 91
        NUM_6 = 84
        NUM_7 = 82
        NUM_8 = 83
        NUM_9 = 76
        NUM_DECIMAL = 107
        NUM_PLUS_MINUS = 100
        NUM_BACKSPACE = 77
        NUM_FINE_COARSE = 85
        NUM_ENTER = 93

        'Setup
        SETUP_WIZARD = 55
        SETUP_CDPMD = 56
        SETUP_LENGTH = 57
        SETUP_PORT = 63
        SETUP_MEASRANGE = 64
        SETUP_NORMRANGE = 65
        SETUP_SENSRES = 71
        SETUP_LASER = 72
        SETUP_TRIGGER = 73

        'Display Tasks
        DISP_X = 79
        DISP_Y = 80
        DISP_AUTOSCALE = 81
        DISP_MARKERSETUP = 87
        DISP_MARKERSEARCH = 88
        DISP_MARKERFUNCTION = 89
        DISP_DEFINETRACE = 95
        DISP_SMOOTH = 96
        DISP_CURVEFIT = 97

        'System Tasks
        SYS_LASEROFF = 103
        SYS_LOCAL = 104
        SYS_PRESET = 105
        SYS_WAVEMETER = 111
        SYS_STATUSLOG = 112
        SYS_CONFIG = 113

    End Enum

#End Region

End Module
