Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Web.Script.Serialization

Partial Public Class LP_LPLabResults
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Used by the instance handlers. The Shared page method getLabresults cannot reach it, so it
    ''' makes its own.
    ''' </summary>
    Dim objGenFun As GenFunction = New GenFunction
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs first: with no LPUserCode, Response.Redirect ends the request, so the session
        ' lookup below runs only for a signed-in user.
        objGenFun.CheckLPSession()
        objGenFun.RunScript(Me, "ShowDate();", False)

        Dim objBllLp As LabPortalBLL = New LabPortalBLL()
        ' This runs outside the Try on every request, postbacks included. getCurrentUserData
        ' answers Nothing when LPUserCode has no LP_USER row.
        hdnDupPrint.Value = objBllLp.getCurrentUserData(Session("LPUserCode").ToString()).LPC_LABDUPLPRINT


        Try
            If Not IsPostBack Then

                ' The default range is yesterday to today in dd/MM/yyyy, the format both
                ' ConvertToDate calls parse back. It is set only on first load, so a posted range
                ' is kept.
                txtFdate.Value = objGenFun.GetDateString(Today.AddDays(-1), "dd/MM/yyyy")
                txtTdate.Value = objGenFun.GetDateString(Today, "dd/MM/yyyy")
                ' Every user type gets the full hospital list bound; only its visibility differs
                ' below.
                FillReferenceHospital()

                ' UserType holds LPC_USERTYPE from sign-in; only 'SUP' sees the hospital picker.
                If Session("UserType") = "SUP" Then ''IF LAB USER LOGGED IN
                    DivHosp.Style.Remove("display")
                Else
                    DivHosp.Style.Add("display", "none")
                End If

            End If

        Catch ex As Exception
            ' User code and module stay empty; the message carries the method name and the raw URL
            ' instead.
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' The client calls this as a JSON POST to LPLabResults.aspx/getLabresults. Being Shared, it
    ''' runs without Page_Load and reads the session through HttpContext.Current.
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function getLabresults(ByVal fromDate As String, ByVal todate As String, ByVal Hospital As String) As String
        Dim objBllLp As LabPortalBLL = New LabPortalBLL
        Dim LpReturndata As List(Of LpLabResultData)
        Dim fromDateValue As Date
        Dim returnres As String = ""
        Dim serializer As System.Web.Script.Serialization.JavaScriptSerializer
        serializer = New System.Web.Script.Serialization.JavaScriptSerializer
        Dim objGenFun As GenFunction = New GenFunction

        Dim toDateValue As Date

        Try

            ' Text not in dd/MM/yyyy throws a FormatException here, which the Catch turns into
            ' {"message":"error"}.
            objGenFun.ConvertToDate(fromDate, fromDateValue, "dd/MM/yyyy")
            objGenFun.ConvertToDate(todate, toDateValue, "dd/MM/yyyy")
            ' Only a SUP user's Hospital argument counts; anyone else is held to the LPRHCode from
            ' sign-in, whatever is sent. Empty bill and test codes switch those two filters off.
            If HttpContext.Current.Session("UserType") = "SUP" Then
                LpReturndata = objBllLp.getLPLabResults(Hospital, fromDateValue, toDateValue, "", "")
            Else
                LpReturndata = objBllLp.getLPLabResults(CStr(HttpContext.Current.Session("LPRHCode")), fromDateValue, toDateValue, "", "")
            End If

            ' Rows answer a JSON array, while no rows answer an object with a message, so the
            ' client has to tell the two shapes apart.
            If Not IsNothing(LpReturndata) AndAlso LpReturndata.Count > 0 Then

                returnres = serializer.Serialize(LpReturndata)
            Else
                Dim returnMessage As LPReturnMessage = New LPReturnMessage
                returnMessage.message = "No Data Avalible"
                returnres = serializer.Serialize(returnMessage)
            End If

            ' Assigning to the function name sets the return value; ASP.NET then wraps this JSON
            ' text once more inside {"d": ...}.
            getLabresults = returnres
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            Dim returnMessage As LPReturnMessage = New LPReturnMessage
            returnMessage.message = "error"
            returnres = serializer.Serialize(returnMessage)
            getLabresults = returnres
        End Try

    End Function
    ''' <summary>
    ''' hidbmcslno and hidpdcode name the result to print. The query is rerun for the posted range
    ''' and hospital with those two filters, so only that bill and test come back.
    ''' </summary>
    Protected Sub btnHdnPrint_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnPrint.Click
        Try
            Dim listRadPrintStat As List(Of RadiolyPrintStatusDTO) = New List(Of RadiolyPrintStatusDTO)
            Dim printStatusUpdated As Boolean = False
            Dim screenType As String = ""

            Dim datalist As List(Of LpLabResultData)

            Dim radData As RadiolyPrintStatusDTO

            Dim FromDate As DateTime
            Dim ToDate As DateTime
            ' A date that fails to parse throws to the Catch, which only logs, so no script is
            ' registered and nothing opens.
            objGenFun.ConvertToDate(txtFdate.Value, FromDate, "dd/MM/yyyy")
            objGenFun.ConvertToDate(txtTdate.Value, ToDate, "dd/MM/yyyy")

            '' If Lab User

            If HttpContext.Current.Session("UserType") = "SUP" Then
                datalist = (New LabPortalBLL).getLPLabResults(ddlHospital.SelectedItem.Value.Trim(), FromDate, ToDate, hidbmcslno.Value, hidpdcode.Value)
            Else
                datalist = (New LabPortalBLL).getLPLabResults(CStr(HttpContext.Current.Session("LPRHCode")), FromDate, ToDate, hidbmcslno.Value, hidpdcode.Value)
            End If

            Dim drow As DataRow
            Dim dt As DataTable
            dt = New DataTable
            ' BmcSlno, BmcCnt, PdCode and PdSubCode are the names UpdatePrintStatus reads; the
            ' whole table also goes to Session("PrintData") for the preview grid.
            dt.Columns.Add("BmcSlno")
            dt.Columns.Add("BmcCnt")
            dt.Columns.Add("BmNo")
            dt.Columns.Add("PdCode")
            dt.Columns.Add("PdSubCode")
            dt.Columns.Add("REPTYPE")
            dt.Columns.Add("PGCODE")
            dt.Columns.Add("SCANNO")
            dt.Columns.Add("RESTYPE")
            dt.Columns.Add("SMC_SLNO")

            For Each labResult As LpLabResultData In datalist
                radData = New RadiolyPrintStatusDTO
                drow = dt.NewRow()
                drow("BmcSlno") = labResult.BMC_SLNO
                ' Overwritten on each row, so after the loop it holds the last row's CHEKUSCODE,
                ' which the preview shows as the checking user.
                Session("UserCode") = labResult.CHEKUSCODE
                drow("BmcCnt") = labResult.BMC_CNT
                drow("BmNo") = labResult.Billno
                drow("PdCode") = labResult.PD_CODE
                drow("PdSubCode") = labResult.pdsubcode
                drow("PGCODE") = labResult.PG_CODE
                drow("SCANNO") = labResult.SCAN_NO
                drow("RESTYPE") = labResult.RES_TYPE


                ' screenType keeps the last row's RES_TYPE and picks the branch below for the
                ' whole table; with no rows it stays "" and neither branch runs.
                screenType = labResult.RES_TYPE
                ' A RES_TYPE other than RAD or LAB leaves REPTYPE and SMC_SLNO as DBNull.
                Select Case screenType
                    Case "RAD"
                        drow("REPTYPE") = "R"
                        drow("SMC_SLNO") = ""
                    Case "LAB"
                        drow("REPTYPE") = labResult.PDC_REPTYPE
                        drow("SMC_SLNO") = labResult.SMC_SLNO
                End Select
                ' Every row adds its SCAN_NO here, lab rows included.
                radData.ScanNo = labResult.SCAN_NO
                listRadPrintStat.Add(radData)
                dt.Rows.Add(drow)
                dt.AcceptChanges()
            Next labResult

            Dim URL As String

            If screenType = "LAB" Then
                URL = "../LabResult/ResultPrintPreview.aspx?Page=ResultPreview&PrintStat=Y&FromPrint=Y"
                ' Stored before the update so that the preview page, opened by the script below,
                ' finds it.
                Session("PrintData") = dt

                If dt.Rows.Count > 0 Then

                    Dim dv As DataView = New DataView(dt)
                    ' Distinct on the four key columns, so a result listed twice is updated once.
                    ' The update answers a Boolean that is True when any row changed.
                    Dim dtBmno As DataTable = dv.ToTable(True, "BmcSlno", "BmcCnt", "PdCode", "PdSubCode")
                    Dim objLabBLL As LabResultBLL = New LabResultBLL
                    Dim blfUpdate As Object = objLabBLL.UpdatePrintStatus(dtBmno, "Y")
                    ' If no row changed, no script is registered and no preview opens.
                    If TypeOf blfUpdate Is Boolean Then
                        If CBool(blfUpdate) Then
                            ' Opens the preview at URL, then clicks the input whose id contains
                            ' btnshow.
                            objGenFun.RunScript(Me, "PrintPreview('" & URL & "');$('body').find('input[id*=btnshow]').click();", True)
                        End If
                    End If
                Else
                    objGenFun.RunScript(Me, "$('body').find('input[id*=btnshow]').click();", True)
                End If


            ElseIf screenType = "RAD" Then

                URL = "../Radiology/RadiologyResultPrintPreview.aspx?Page=ResultPreview&PrintStat=Y"
                Session("PrintData") = dt
                If dt.Rows.Count > 0 Then
                    ''''' PROCEED WITH PRINT
                    If listRadPrintStat.Count > 0 Then

                        ' Marks RAD rows with each collected SCAN_NO as printed; answers True when
                        ' at least one row changed.
                        printStatusUpdated = New RadiologyBLL().SavePrintStatus(listRadPrintStat)

                    Else
                        objGenFun.RunScript(Me, "ShowError('Warning','Partial Result Cannot Print  ');", True)
                        Exit Sub
                    End If

                    If printStatusUpdated Then
                        objGenFun.RunScript(Me, "PrintPreview('" & URL & "');$('body').find('input[id*=btnshow]').click();", True)
                    Else
                        ' Reached when no RAD row matched any of the scan numbers.
                        objGenFun.RunScript(Me, "ShowError('Error','Something Wrong Happens on Save ');", True)
                    End If
                Else
                    objGenFun.RunScript(Me, "$('body').find('input[id*=btnshow]').click();", True)

                End If
            End If


        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    Public Sub FillReferenceHospital()
        Dim objBllLp As LabPortalBLL = New LabPortalBLL
        Dim dtHosp As DataTable = New DataTable
        Try

            ' An empty code asks for every hospital, ordered by RHC_DESC; an empty result leaves
            ' the list as it was.
            dtHosp = objBllLp.GetReferenceHospital("")
            If Not IsNothing(dtHosp) AndAlso dtHosp.Rows.Count > 0 Then
                ddlHospital.Items.Clear()
                ddlHospital.DataSource = dtHosp
                ddlHospital.DataTextField = "RHC_DESC"
                ddlHospital.DataValueField = "RH_CODE"
                ddlHospital.DataBind()
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag = True Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(1500)), Script, True)
    End Sub
End Class
