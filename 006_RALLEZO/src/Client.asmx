<%@ WebService Class="RALLEZO.Client" %>
