<%@ Application Inherits="MMSToolKitVB.Global" Language="C#" %>
