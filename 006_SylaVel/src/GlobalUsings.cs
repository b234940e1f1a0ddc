// The table files of the global namespace use the SylaVel types without importing them.
global using SylaVel;
global using Comunes.Extensiones;
