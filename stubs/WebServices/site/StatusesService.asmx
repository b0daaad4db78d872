<%@ WebService Language="C#" Class="StandIns.StatusesWebService" %>
