Namespace UtileriasBuzon
    ''' <summary>
    ''' Periods in which the SAT accepts each CFDI version. CFDI 3.2 was issued from 1 July 2012 until
    ''' 30 November 2017 (3.3 became the only version on 1 December 2017); CFDI 3.3 from 1 July 2017
    ''' until 31 March 2023 (4.0 the only version from 1 April 2023).
    ''' </summary>
    Public Class constants
        Public Const cfdi3_2VigenciaIni As Date = #7/1/2012#
        Public Const cfdi3_2VigenciaFin As Date = #11/30/2017#
        Public Const cfdi3_3VigenciaIni As Date = #7/1/2017#
        Public Const cfdi3_3VigenciaFin As Date = #3/31/2023#
    End Class
End Namespace
