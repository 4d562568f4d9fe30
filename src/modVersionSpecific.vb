''' <summary>
''' Shared program-wide names, a subscription flag and the _PPLIB instance that frmMain uses for
''' logging and licensing.
''' </summary>
Module modVersionSpecific

    Public _ProgramGroupName As String = "MessagePoint"
    Public _ProgramName As String = "MessagePoint"
    Public _ProgramCompany As String = "ValneRio"
    Public _EventLogName As String = "MessagePoint"

    Public _ProductCapabilities_SubscriptionBase As Boolean = False

    Public _PPLIB As Library.Application

End Module
