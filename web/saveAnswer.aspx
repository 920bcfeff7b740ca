<%@ Page AutoEventWireup="false" Inherits="saveAnswer" %>
