<%@ Page AutoEventWireup="false" Inherits="admin_bc_checkcode" %>
