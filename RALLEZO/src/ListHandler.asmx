<%@ WebService Class="RALLEZO.ListHandler" %>
