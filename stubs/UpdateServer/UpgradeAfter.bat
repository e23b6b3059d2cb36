@echo off
rem Stand-in update file served from stubs/UpdateServer: it installs nothing.
