<%@ WebService Class="RALLEZO.Contact" %>
