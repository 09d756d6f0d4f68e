' Priorities count from one: High is 1, Normal 2 and Low 3, so zero names no member.
Namespace Gui.Controls
    <CLSCompliant(True)> Public Enum TaskPriorityTypes

        High = 1
        Normal
        Low

    End Enum
End Namespace
