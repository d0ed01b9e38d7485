<%@ Page Title="" Language="VB" MasterPageFile="~/LP/LabPortal.master" AutoEventWireup="false" CodeBehind="LPLabResults.aspx.vb" Inherits="LP_LPLabResults" %>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server">
    <script src="LPLabResults.js"></script>
</asp:Content>

<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="Server">
 <div id="divErrorMessage" style="display: none;">
    </div>
    <asp:UpdatePanel runat="server">
        <ContentTemplate>


            <div id="DivResultEntry" runat="server" style="top: 66px; width: 39%; position: absolute;  left: 23%;">
          <table>
          <tr>
          <td style="width:50%">
                <span id="" class="" style="cursor: default;font-size: 12px;
                   font-weight: bold; color:black">From</span>
          
                <input id="txtFdate" runat="server" class="datepick" name="txtFDate" style="width: 80px; margin-left: 5px;" 
                    type="text" tabindex="1" autocomplete="off" />
              </td>
              <td style="width:36%">
                <span id="" class="" style="cursor: default;font-size: 12px;
                    font-weight: bold; color: black">To</span>
             
                <input id="txtTdate" runat="server" class="datepick" name="txtTDate" style="width: 80px;" 
                    type="text" tabindex="2" autocomplete="off" />
                </td>
                <td>
                <input id="btnshow" runat="server" class="NewButton" 
                    type="button" value="Show" />
                </td>
                </tr>
                </table>   
            </div>
            
       
           

          

            <div id="DivHosp" runat="server" 
                style="top:68px; left:10px; position:absolute;">
                       <asp:DropDownList ID="ddlHospital" runat="server" 
                    
                    style="font-size:11px !important;">
                    </asp:DropDownList>
                   </div>

                <asp:Button ID="btnHdnPrint" runat="server" 
                    Style="display:none;"  />
      <input id="hdnDupPrint" type="hidden" runat="server"  />
    <input type="hidden" runat="server" id="hidbmcslno" value=""/>
    <input type="hidden" runat="server" id="hidbmccnt" value="" />
    <input type="hidden" runat="server" id="hidbmno" value=""/>
    <input type="hidden" runat="server" id="hidpdcode" value=""/>
    <input type="hidden" runat="server" id="hidpdsubcode" value=""/>
    <input type="hidden" runat="server" id="hidpgcode" value=""/>
    <input type="hidden" runat="server" id="hidreptype" value ="" />
    <input type="hidden" runat="server" id="hidscanno" value ="" />
    <input type="hidden" runat="server" id="hidresulttype" value ="" />
            </ContentTemplate>


        <Triggers>
            <asp:AsyncPostBackTrigger ControlID="btnHdnPrint" EventName="click"  />
        
        </Triggers>


    </asp:UpdatePanel>
    <table id="tblResults" style="position: absolute; top: 110px; left: 10px; font-size: 12px;">
        <thead><tr><th>Bill No</th><th>Patient</th><th>Test</th><th>Date</th><th>Type</th><th>Status</th><th></th></tr></thead>
        <tbody></tbody>
    </table>
    
    
                

</asp:Content>
