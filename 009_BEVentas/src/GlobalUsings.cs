// BEVentas.cs names the table classes of SylaVel without a using of its own.
global using SylaVel;
