<%@ Application Inherits="openCgmSchool_en.WebApiApplication" %>
