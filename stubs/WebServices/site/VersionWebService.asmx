<%@ WebService Language="C#" Class="StandIns.VersionWebService" %>
