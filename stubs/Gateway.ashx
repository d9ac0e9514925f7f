<%@ WebHandler Class="Gateway" %>
