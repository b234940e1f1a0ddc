// Namespaces that the panels import and that no library declares; nothing is used from them.
namespace SylaVel.Mail
{
}
