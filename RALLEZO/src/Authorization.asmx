<%@ WebService Class="RALLEZO.Authorization" %>
