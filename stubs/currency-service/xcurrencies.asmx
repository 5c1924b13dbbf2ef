<%@ WebService Class="XigniteCurrencies, CurrencyService" %>
