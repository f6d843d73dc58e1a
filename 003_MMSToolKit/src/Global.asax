<%@ Application Inherits="MMSToolKit.Global" Language="C#" %>
