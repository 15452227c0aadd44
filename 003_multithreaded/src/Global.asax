<%@ Application Inherits="multithreaded.Global" %>
