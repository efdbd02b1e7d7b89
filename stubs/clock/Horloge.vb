' Stand-in for two members of Visual Basic's run-time library, Microsoft.VisualBasic.DateAndTime's
' Today and TimeOfDay, whose setters set this machine's clock and throw PlatformNotSupportedException
' under Mono. The handheld's controledate copies the database's date and time to the machine; the
' database runs on this machine's clock, so the setters here leave the clock as it is, and the
' getters read it as the library's do. Compiled into the client (Restopocket.vbproj), where the
' client's unqualified Today and TimeOfDay bind to this module before the imported library.
Module Horloge
    Public Property Today As Date
        Get
            Return DateTime.Today
        End Get
        Set(ByVal value As Date)
        End Set
    End Property

    Public Property TimeOfDay As Date
        Get
            Return New Date(DateTime.Now.TimeOfDay.Ticks)
        End Get
        Set(ByVal value As Date)
        End Set
    End Property
End Module
