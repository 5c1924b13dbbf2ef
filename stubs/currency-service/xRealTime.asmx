<%@ WebService Class="XigniteRealTime, CurrencyService" %>
