<%@ Page AutoEventWireup="false" Inherits="saveAnswer" ValidateRequest="false" %>
