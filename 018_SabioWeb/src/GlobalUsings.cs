global using Comunes.Extensiones;
