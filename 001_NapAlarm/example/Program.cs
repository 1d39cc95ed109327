// Saves the cards given on the command line to an XML file with XmlSerializer, loads them back
// and prints them. Built twice: for NapAlarm.Card, and with FLASHCARDS for FlashCards.Card.
//   usage: <file.xml> <content> <back> <recall> [<content> <back> <recall> ...]   ("-" as back: none)
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;
#if FLASHCARDS
using Card = FlashCards.Card;
#else
using Card = NapAlarm.Card;
#endif

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length < 4 || (args.Length - 1) % 3 != 0)
        {
            Console.Error.WriteLine("usage: <file.xml> <content> <back> <recall> [...]   (\"-\" as back: none)");
            return 2;
        }
        var cards = new List<Card>();
        for (int i = 1; i < args.Length; i += 3)
            cards.Add(new Card(args[i], args[i + 1] == "-" ? null : args[i + 1], int.Parse(args[i + 2])));

        var serializer = new XmlSerializer(typeof(List<Card>));
        using (var writer = File.Create(args[0]))
            serializer.Serialize(writer, cards);
        List<Card> loaded;
        using (var reader = File.OpenRead(args[0]))
            loaded = (List<Card>)serializer.Deserialize(reader);

        foreach (var card in loaded)
            Console.WriteLine("{0} | {1} | {2}", card.Content, card.Back ?? "(no back)", card.Recall);
        return 0;
    }
}
