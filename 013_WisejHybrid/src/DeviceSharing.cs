using Newtonsoft.Json;
using Wisej.Hybrid.Shared.Communication;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
}
