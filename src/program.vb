' Exposes the pos program's shared Session to code in this project.
Imports soldaro.services

Module program
    Public ReadOnly Property Session() As Session
        Get
            Return soldaro.pos.Program.Session
        End Get
    End Property
End Module
