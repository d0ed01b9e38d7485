Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core

    Public Class LabPortalBLL

        ''' <summary>The user of that code, or Nothing.</summary>
        Public Function getCurrentUserData(ByVal userCode As String) As LPUserData
            Return ToList(Of LPUserData)(GetTable("SELECT * FROM LP_USER WHERE LPC_USCODE = @p0", userCode)).FirstOrDefault()
        End Function

        ''' <summary>The referring hospitals (RH_CODE, RHC_DESC); all of them when rhCode is empty.</summary>
        Public Function GetReferenceHospital(ByVal rhCode As String) As DataTable
            Return GetTable("SELECT RH_CODE, RHC_DESC FROM REF_HOSPITAL WHERE @p0 = '' OR RH_CODE = @p0 ORDER BY RHC_DESC", rhCode)
        End Function

        ''' <summary>The lab and radiology results of a hospital in a date range, narrowed to one bill and test when bmcSlno and pdCode are set.</summary>
        Public Function getLPLabResults(ByVal rhCode As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal bmcSlno As String, ByVal pdCode As String) As List(Of LpLabResultData)
            Return ToList(Of LpLabResultData)(GetTable("SELECT *, to_char(RES_DATE, 'DD/MM/YYYY') AS RESULT_DATE FROM LP_RESULT" &
                " WHERE RH_CODE = @p0 AND RES_DATE BETWEEN @p1 AND @p2 AND (@p3 = '' OR BMC_SLNO = @p3) AND (@p4 = '' OR PD_CODE = @p4)" &
                " ORDER BY RES_DATE, BMC_SLNO, PD_CODE, PDSUBCODE", rhCode, fromDate.Date, toDate.Date, bmcSlno, pdCode))
        End Function

    End Class

    Public Class LabResultBLL

        ''' <summary>Sets the print flag of the lab results named by the rows' BmcSlno, BmcCnt, PdCode and PdSubCode.</summary>
        Public Function UpdatePrintStatus(ByVal results As DataTable, ByVal printStatus As String) As Object
            Return Execute("UPDATE LP_RESULT SET PRINT_STAT = @p0 WHERE RES_TYPE = 'LAB' AND BMC_SLNO = @p1 AND BMC_CNT = @p2 AND PD_CODE = @p3 AND PDSUBCODE = @p4",
                results.Rows.Cast(Of DataRow).Select(Function(r) New Object() {printStatus, r("BmcSlno"), r("BmcCnt"), r("PdCode"), r("PdSubCode")})) > 0
        End Function

    End Class

    Public Class RadiologyBLL

        ''' <summary>Marks the radiology results of these scan numbers printed.</summary>
        Public Function SavePrintStatus(ByVal printStatus As List(Of RadiolyPrintStatusDTO)) As Boolean
            Return Execute("UPDATE LP_RESULT SET PRINT_STAT = 'Y' WHERE RES_TYPE = 'RAD' AND SCAN_NO = @p0",
                printStatus.Select(Function(p) New Object() {p.ScanNo})) > 0
        End Function

    End Class

    ''' <summary>Runs parameterized SQL (@p0, @p1, ...) on the LabPortal connection string.</summary>
    Friend Module DataAccess

        Friend Function GetTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = Connect()
                Call New NpgsqlDataAdapter(MakeCommand(con, sql, values)).Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>Runs the statement once for each set of values; returns the rows changed.</summary>
        Friend Function Execute(ByVal sql As String, ByVal valueSets As IEnumerable(Of Object())) As Integer
            Dim changed As Integer = 0
            Using con As NpgsqlConnection = Connect()
                con.Open()
                For Each values As Object() In valueSets
                    changed += MakeCommand(con, sql, values).ExecuteNonQuery()
                Next
            End Using
            Return changed
        End Function

        Private Function Connect() As NpgsqlConnection
            Return New NpgsqlConnection(ConfigurationManager.ConnectionStrings("LabPortal").ConnectionString)
        End Function

        Private Function MakeCommand(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            Return cmd
        End Function

        ''' <summary>One T a row, each String property set from the column of its name.</summary>
        Friend Function ToList(Of T As New)(ByVal dt As DataTable) As List(Of T)
            Dim list As New List(Of T)
            For Each row As DataRow In dt.Rows
                Dim item As New T
                For Each prop In GetType(T).GetProperties()
                    If dt.Columns.Contains(prop.Name) Then prop.SetValue(item, row(prop.Name).ToString(), Nothing)
                Next
                list.Add(item)
            Next
            Return list
        End Function

    End Module

End Namespace
