Namespace Design
    ''' <summary>
    ''' 按下的功能键
    ''' </summary>
    Public Enum EnumShiftCtrlAlt
        None
        Shift
        Alt
        Ctrl
    End Enum

    ''' <summary>
    ''' 格式集合类型: Whole 整体格式, Part 按位格式, All 两者
    ''' </summary>
    Public Enum EnumFormat
        All
        Whole
        Part
    End Enum
End Namespace
