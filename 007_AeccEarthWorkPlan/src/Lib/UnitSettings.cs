// The namespace the prompt helpers import; they read no member of it.
namespace AeccEarthWorkPlan.Lib.UnitSettings
{
}
