using VelroRix.Languages;
using VelroRix.Model.Languages;
using Xunit;

namespace SmallParts.Tests
{
    public class VelroRixTests
    {
        [Fact]
        public void GermanUpdateMessagesGiveTheGermanTexts()
        {
            UpdateMessages messages = new UpdateMessagesDE();
            Assert.Equal("Verbinden", messages.MessageConnect);
            Assert.Equal("Fertig", messages.MessageReady);
        }
    }
}
