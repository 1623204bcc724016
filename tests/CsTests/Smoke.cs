using Xunit;
namespace CsTests { public class Smoke { [Fact] public void Runs() { Assert.True(true); } } }
