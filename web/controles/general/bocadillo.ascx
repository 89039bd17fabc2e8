<%@ Control Language="VB" AutoEventWireup="false" Inherits="controles_general_bocadillo" %>
<div id="tbl_bocadillo" class="bocadillo" style="display:none;position:absolute;"></div>
