<%@ WebService Class="RALLEZO.Invoice" %>
