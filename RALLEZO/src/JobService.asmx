<%@ WebService Class="RALLEZO.Job" %>
