''==============================================================================
'' Stand-in for one member of Visual Basic's run-time library: DateAdd.
'' Mono's run-time library drops the fraction of an hour that DateAdd is given
'' (DateAdd(DateInterval.Hour, 0.5, d) returns d), and ctrlTSGrid steps its fixed
'' date rows by a time step that may be a fraction of an hour. This module sits in
'' the Grid root namespace, so calls in the Grid project bind to it before the
'' project-level import of Microsoft.VisualBasic. Hours are added in full; every
'' other interval is handed on to Microsoft.VisualBasic.DateAdd.
''==============================================================================
Friend Module DateAddStandIn

    Friend Function DateAdd(ByVal interval As DateInterval, ByVal number As Double, ByVal dateValue As Date) As Date
        If interval = DateInterval.Hour Then Return dateValue.AddHours(number)
        Return Microsoft.VisualBasic.DateAdd(interval, number, dateValue)
    End Function

End Module
