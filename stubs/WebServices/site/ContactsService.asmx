<%@ WebService Language="C#" Class="StandIns.ContactsWebService" %>
