' A CLS-compliant enum with two task list kinds, fixed at zero and one.
Namespace Gui.Controls.TaskList
    <CLSCompliant(True)> Public Enum TaskListTypes

        Comments = 0
        UserTasks = 1

    End Enum
End Namespace
