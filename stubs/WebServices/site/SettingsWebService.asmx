<%@ WebService Language="C#" Class="StandIns.SettingsWebService" %>
