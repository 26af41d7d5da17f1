<%@ Page MasterPageFile="~/Masterpage.master" %>
