Namespace Log
    ''' <summary>
    ''' Defines range, its limit or so on.
    ''' </summary>
    Public Class Defined

        ''' <summary>
        ''' [ReadOnlyProperty]Gets Maximum number of log data.
        ''' </summary>
        Public Shared ReadOnly Property MaximumDataNum() As Integer
            Get
                ' 60 × 60 × 12 = 43,200 records, which covers 12 hours at the minimum 1-second
                ' interval.
                Return 60 * 60 * 12
            End Get
        End Property

        ''' <summary>
        ''' [ReadOnlyProperty]Gets Minimum number of log data.
        ''' </summary>
        Public Shared ReadOnly Property MinimumDataNum() As Integer
            Get
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' [ReadOnlyProperty]Gets Maximum logging interval [min].
        ''' </summary>
        Public Shared ReadOnly Property MaximumLogInterval() As Integer
            Get
                ' Measured in minutes, while MinimumLogInterval is in seconds, so the two limits
                ' apply to different units.
                Return 59
            End Get
        End Property

        ''' <summary>
        ''' [ReadOnlyProperty]Gets Minimum logging interval [sec].
        ''' </summary>
        Public Shared ReadOnly Property MinimumLogInterval() As Integer
            Get
                ' UserConfig uses this as its default interval, paired with the Sec unit, which
                ' gives 1 second.
                Return 1
            End Get
        End Property

    End Class

End Namespace
