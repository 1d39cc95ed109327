using System.IO;
using System.Xml.Linq;
using System.Xml.Serialization;
using Xunit;
#if FLASHCARDS
using Card = FlashCards.Card;
#else
using Card = NapAlarm.Card;
#endif

public class CardTests
{
    [Fact]
    public void CardWithNullBackRoundTripsWithoutBackAttribute()
    {
        var serializer = new XmlSerializer(typeof(Card));
        var text = new StringWriter();
        serializer.Serialize(text, new Card("front", null, 3));

        var root = XElement.Parse(text.ToString());
        Assert.Equal("front", (string)root.Attribute("Content"));
        Assert.Null(root.Attribute("Back"));

        var loaded = (Card)serializer.Deserialize(new StringReader(text.ToString()));
        Assert.Equal("front", loaded.Content);
        Assert.Null(loaded.Back);
        Assert.Equal(3, loaded.Recall);
    }
}
