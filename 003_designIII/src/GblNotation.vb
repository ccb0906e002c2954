Namespace Global.GblNotation

    ''' <summary>
    ''' Notation the whole program shares: sensor models and sensor states.
    ''' </summary>
    Public Module GblNotation

        ''' <summary>
        ''' Sensor models. The driver reports a model as the same Integer value.
        ''' </summary>
        Public Enum MODEL_NUMBER
            LB480A = 0
            LB680A = 1
            LBUknwn = 2
        End Enum

        ''' <summary>
        ''' State of a sensor as seen by the program.
        ''' </summary>
        Public Enum SensorState
            NOT_CONNECTED = 0
            IDLE = 1
            MEASURING = 2
        End Enum

    End Module

    ''' <summary>
    ''' Values a state register (SR_State) stores in its Long fields.
    ''' </summary>
    Public Class clsSR_State

        Public Enum DLY_STATE
            OFF = 0
            [ON] = 1
        End Enum

        Public Enum THRSHLD_STATE
            OFF = 0
            [ON] = 1
        End Enum

        Public Enum RESP_ENAB
            OFF = 0
            [ON] = 1
        End Enum

        Public Enum RESP_USED
            NOTUSED = 0
            USED = 1
        End Enum

        Public Enum MEAS_UNITS
            DBM = 0
            WATTS = 1
        End Enum

        ''' <summary>
        ''' Video filter bandwidths in the order of the filter combo box, whose SelectedIndex is
        ''' compared with these values.
        ''' </summary>
        Public Enum FLT_IDX
            F_10K = 0
            F_100K = 1
            F_200K = 2
            F_300K = 3
            F_500K = 4
            F_1M = 5
            F_2M = 6
            F_3M = 7
            F_5M = 8
            F_10M = 9
        End Enum

    End Class

End Namespace
