' Declares what an implementer must provide: an initializer taking a server file path and port,
' then six operations that each act on a list of players and return a Boolean.
Imports System.Collections.Generic

Public Interface IPlayerOperations
    Sub Initialize(ByVal serverFilePath As String, ByVal serverPort As Integer)
    Function Download(ByVal players As List(Of PlayerObj)) As Boolean
    Function ReadConfiguration(ByVal players As List(Of PlayerObj)) As Boolean
    Function SendConfiguration(ByVal players As List(Of PlayerObj)) As Boolean
    Function StopPlayer(ByVal players As List(Of PlayerObj)) As Boolean
    Function NewIPConfiguration(ByVal players As List(Of PlayerObj)) As Boolean
    Function Status(ByVal players As List(Of PlayerObj)) As Boolean
End Interface
