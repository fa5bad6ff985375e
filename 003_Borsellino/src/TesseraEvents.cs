using System;

namespace Borsellino
{
    // Events clsDriverTessera raises from its polling: the card in the reader changed, the card
    // started or stopped being in use, the link to the card failed.
    public delegate void TesseraChangedEventHandler(clsTessera Tessera);
    public delegate void UsingTesseraChangedEventHandler(bool UsingTessera);
    public delegate void ErrorLinkTesseraEventHandler(Exception exLinkTessera);
}
