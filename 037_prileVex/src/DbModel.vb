Imports hvwDbAccessor
''' <summary>
''' Holds one accessor for the mandant database and one for the workspace database, and both are
''' opened as soon as an instance is built.
''' </summary>
Public Class DbModel
    Private _dbMandant As DbAccessor
    Private _dbWorkspace As DbAccessor

    Public Property DbMandant As DbAccessor
        Get
            Return _dbMandant
        End Get
        Set(value As DbAccessor)
            _dbMandant = value
        End Set
    End Property

    Public Property DbWorkspace As DbAccessor
        Get
            Return _dbWorkspace
        End Get
        Set(value As DbAccessor)
            _dbWorkspace = value
        End Set
    End Property

    ''' <summary>
    ''' Opens both databases at once, passing False as the second accessor argument for the mandant
    ''' path and True for the workspace path.
    ''' </summary>
    Sub New(mandantenDbPfad As String, workspaceDbPfad As String)


        'Mandanten-Datenbank öffnen
        _dbMandant = New DbAccessor(mandantenDbPfad, False, Nothing)

        'Workspace-Datenbank öffnen
        _dbWorkspace = New DbAccessor(workspaceDbPfad, True, Nothing)

    End Sub
End Class
