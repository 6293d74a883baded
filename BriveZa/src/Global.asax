<%@ Application Language="C#" Inherits="BriveZa.Global_asax" %>
