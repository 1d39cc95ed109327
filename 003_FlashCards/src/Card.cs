/*
 * Holds one flash card, which XmlSerializer writes as a Card element carrying its front, back and
 * recall count as attributes.
 */
using System;
using System.Xml.Serialization;


namespace FlashCards
{
    [XmlRoot("Card")]
    public class Card
    {
        [XmlAttribute("Content")]
        public String Content;

        [XmlAttribute("Back")]
        public String Back;

        [XmlAttribute("Recall")]
        public int Recall;

        /// <summary>
        /// XmlSerializer needs a parameterless constructor to deserialize cards.
        /// </summary>
        public Card(){}
        public Card(String content, String back, int recall)
        {
            this.Content = content;
            this.Back = back;
            this.Recall = recall;
        }
    }
}
