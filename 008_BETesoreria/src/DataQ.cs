// The namespace BETesoreria.ChequesTerceros imports with "using SylaVel.DataQ;": nothing of it is used, so it stands empty.
namespace SylaVel.DataQ
{
}
