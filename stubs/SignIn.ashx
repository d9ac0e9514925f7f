<%@ WebHandler Class="SignIn" %>
