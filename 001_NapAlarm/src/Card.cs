/*
 * Holds a card's front text, back text and integer recall value, which XmlSerializer writes as
 * attributes of one element.
 */
namespace NapAlarm
{
    [System.Xml.Serialization.XmlRoot]
    public class Card
    {
        [System.Xml.Serialization.XmlAttribute]
        public string Content;

        [System.Xml.Serialization.XmlAttribute]
        public string Back;

        [System.Xml.Serialization.XmlAttribute]
        public int Recall;

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to create cards when reading XML.
        /// </summary>
        public Card()
        {

        }
        public Card(string content, string back, int recall)
        {
            Content = content;
            Back = back;
            Recall = recall;
        }
    }
}
