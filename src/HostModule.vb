' The program's own My (Forms, Application) under the name the code reads it by, and the main
' form's data methods under HostModule.DatabaseAccess.
Friend NotInheritable Class HostModule
    Friend Shared ReadOnly Property Forms As My.MyProject.MyForms
        Get
            Return My.Forms
        End Get
    End Property

    Friend Shared ReadOnly Property Application As My.MyApplication
        Get
            Return My.Application
        End Get
    End Property

    Friend NotInheritable Class DatabaseAccess
        Friend Shared ReadOnly Property Current As MainForm
            Get
                Return My.Forms.MainForm
            End Get
        End Property
    End Class
End Class

Namespace My
    Partial Friend Module MyProject
        Partial Friend Class MyForms
            Friend Function cbg() As MainForm
                Return MainForm
            End Function
        End Class
    End Module
End Namespace
