@echo off
rem route add NETWORK mask NETMASK GATEWAY
