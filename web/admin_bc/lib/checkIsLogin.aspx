<%@ Page AutoEventWireup="false" Inherits="myCPanel_lib_checkIsLogin" %>
