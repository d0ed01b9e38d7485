Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>One test of a bill as the lab portal lists it; a row of LP_RESULT.</summary>
    Public Class LpLabResultData
        ''' <summary>
        ''' ToList fills these from the query's columns by name, ignoring case, so pdsubcode takes
        ''' PDSUBCODE; a property with no like-named column stays Nothing.
        ''' </summary>
        Public Property BMC_SLNO As String
        Public Property BMC_CNT As String
        Public Property Billno As String
        Public Property PATIENT_NAME As String
        Public Property PD_CODE As String
        Public Property pdsubcode As String
        Public Property TEST_NAME As String
        Public Property PG_CODE As String
        Public Property SCAN_NO As String
        Public Property RES_TYPE As String
        Public Property PDC_REPTYPE As String
        Public Property SMC_SLNO As String
        Public Property CHEKUSCODE As String
        ''' <summary>
        ''' This is not a table column: getLPLabResults adds it with to_char as DD/MM/YYYY text.
        ''' </summary>
        Public Property RESULT_DATE As String
        Public Property PRINT_STAT As String
    End Class

    ''' <summary>A lab portal user; a row of LP_USER.</summary>
    Public Class LPUserData
        Public Property LPC_USCODE As String
        Public Property LPC_PASSWORD As String
        ''' <summary>
        ''' 'SUP' makes the results page show the hospital list and use the hospital chosen there.
        ''' </summary>
        Public Property LPC_USERTYPE As String
        Public Property LPC_RHCODE As String
        ''' <summary>
        ''' Copied into the results page's hdnDupPrint on every load.
        ''' </summary>
        Public Property LPC_LABDUPLPRINT As String
    End Class

    ''' <summary>
    ''' Serialized as {"message": ...} instead of a result list when there are no rows or an error
    ''' occurs.
    ''' </summary>
    Public Class LPReturnMessage
        Public Property message As String
    End Class

    Public Class RadiolyPrintStatusDTO
        Public Property ScanNo As String
    End Class

End Namespace
