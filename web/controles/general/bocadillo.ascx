<%@ Control Language="VB" AutoEventWireup="false" Inherits="controles_general_bocadillo" %>
<div id="bocadillo" class="bocadillo" style="display:none;position:absolute;"></div>
