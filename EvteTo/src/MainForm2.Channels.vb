' Fills the shared ScanUtilities.ChannelsByName collection with a fixed set of ChannelData
' records. PopulateRegistry empties the collection first and then makes 169 Add calls in source
' order. Each call uses one StringTable.egs result as the key and passes that same id again as the
' record's first constructor argument, so a record's first field always matches its key. Every
' string is looked up from StringTable.egs by a negative integer id, so no literal text appears
' here. The last constructor argument is always 1, 2 or 4.
Partial Friend NotInheritable Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the registry from scratch by clearing it and then adding every entry in a fixed
    ''' order. The collection is reached through the ScanUtilities type rather than through this
    ''' form instance, so whatever this method leaves behind is what any other code reading
    ''' ChannelsByName will see. Nothing here catches exceptions. If any lookup or Add call throws
    ''' partway through, the collection is left holding only the entries added before that point,
    ''' because the Clear has already run.
    ''' </summary>
    Private Sub PopulateRegistry()
        ' Clearing first makes the method repeatable. A second call replaces the previous contents
        ' instead of adding the same keys again. If ChannelsByName is a keyed collection that
        ' rejects an existing key, which is how Dictionary.Add behaves, skipping this line would
        ' make every later call fail on the first entry.
        ScanUtilities.ChannelsByName.Clear()
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841491), New ChannelData(StringTable.egs(-1388841491), StringTable.egs(-1388841574), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841549), New ChannelData(StringTable.egs(-1388841549), StringTable.egs(-1388841567), StringTable.egs(-1388841642), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841635), New ChannelData(StringTable.egs(-1388841635), StringTable.egs(-1388841664), StringTable.egs(-1388841655), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841607), New ChannelData(StringTable.egs(-1388841607), StringTable.egs(-1388841619), StringTable.egs(-1388841655), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841710), New ChannelData(StringTable.egs(-1388841710), StringTable.egs(-1388866695), StringTable.egs(-1388841655), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841703), New ChannelData(StringTable.egs(-1388841703), StringTable.egs(-1388841715), StringTable.egs(-1388841655), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870013), New ChannelData(StringTable.egs(-1388870013), StringTable.egs(-1388841678), StringTable.egs(-1388841655), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869965), New ChannelData(StringTable.egs(-1388869965), StringTable.egs(-1388841672), StringTable.egs(-1388841655), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869981), New ChannelData(StringTable.egs(-1388869981), StringTable.egs(-1388841682), StringTable.egs(-1388841655), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870061), New ChannelData(StringTable.egs(-1388870061), StringTable.egs(-1388841772), StringTable.egs(-1388841655), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870077), New ChannelData(StringTable.egs(-1388870077), StringTable.egs(-1388841766), StringTable.egs(-1388841655), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870029), New ChannelData(StringTable.egs(-1388870029), StringTable.egs(-1388841792), StringTable.egs(-1388841655), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870045), New ChannelData(StringTable.egs(-1388870045), StringTable.egs(-1388841738), StringTable.egs(-1388841655), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870125), New ChannelData(StringTable.egs(-1388870125), StringTable.egs(-1388841732), StringTable.egs(-1388841655), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841758), New ChannelData(StringTable.egs(-1388841758), StringTable.egs(-1388841827), StringTable.egs(-1388841854), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841848), New ChannelData(StringTable.egs(-1388841848), StringTable.egs(-1388841810), StringTable.egs(-1388889598), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841897), New ChannelData(StringTable.egs(-1388841897), StringTable.egs(-1388841810), StringTable.egs(-1388889598), 1))
        ' The key id -1388879846 is out of numerical sequence with its neighbours. Nothing in the
        ' method depends on id order, and the entry is added like the others. Insertion order
        ' follows source order, not id order.
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388879846), New ChannelData(StringTable.egs(-1388879846), StringTable.egs(-1388841914), StringTable.egs(-1388841905), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841867), New ChannelData(StringTable.egs(-1388841867), StringTable.egs(-1388841863), StringTable.egs(-1388889598), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841874), New ChannelData(StringTable.egs(-1388841874), StringTable.egs(-1388841965), StringTable.egs(-1388841960), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841971), New ChannelData(StringTable.egs(-1388841971), StringTable.egs(-1388841921), StringTable.egs(-1388841642), 1))
        ' This row's second id, -1388874460, comes from a different numeric range than its
        ' neighbours. As with every row, the id only selects a table entry, and no arithmetic is
        ' done on it.
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841948), New ChannelData(StringTable.egs(-1388841948), StringTable.egs(-1388874460), StringTable.egs(-1388841942), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388877583), New ChannelData(StringTable.egs(-1388877583), StringTable.egs(-1388874093), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840994), New ChannelData(StringTable.egs(-1388840994), StringTable.egs(-1388874088), StringTable.egs(-1388889598), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870709), New ChannelData(StringTable.egs(-1388870709), StringTable.egs(-1388840969), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870682), New ChannelData(StringTable.egs(-1388870682), StringTable.egs(-1388840977), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870763), New ChannelData(StringTable.egs(-1388870763), StringTable.egs(-1388841067), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870784), New ChannelData(StringTable.egs(-1388870784), StringTable.egs(-1388841061), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870721), New ChannelData(StringTable.egs(-1388870721), StringTable.egs(-1388841087), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870742), New ChannelData(StringTable.egs(-1388870742), StringTable.egs(-1388841033), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870823), New ChannelData(StringTable.egs(-1388870823), StringTable.egs(-1388841027), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870796), New ChannelData(StringTable.egs(-1388870796), StringTable.egs(-1388841053), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870813), New ChannelData(StringTable.egs(-1388870813), StringTable.egs(-1388841047), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870894), New ChannelData(StringTable.egs(-1388870894), StringTable.egs(-1388841121), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870907), New ChannelData(StringTable.egs(-1388870907), StringTable.egs(-1388841147), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870860), New ChannelData(StringTable.egs(-1388870860), StringTable.egs(-1388841141), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870873), New ChannelData(StringTable.egs(-1388870873), StringTable.egs(-1388841103), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870954), New ChannelData(StringTable.egs(-1388870954), StringTable.egs(-1388841113), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870951), New ChannelData(StringTable.egs(-1388870951), StringTable.egs(-1388841107), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870968), New ChannelData(StringTable.egs(-1388870968), StringTable.egs(-1388841197), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870141), New ChannelData(StringTable.egs(-1388870141), StringTable.egs(-1388840969), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870083), New ChannelData(StringTable.egs(-1388870083), StringTable.egs(-1388840977), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869161), New ChannelData(StringTable.egs(-1388869161), StringTable.egs(-1388841067), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869183), New ChannelData(StringTable.egs(-1388869183), StringTable.egs(-1388841061), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869125), New ChannelData(StringTable.egs(-1388869125), StringTable.egs(-1388841087), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869227), New ChannelData(StringTable.egs(-1388869227), StringTable.egs(-1388841033), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869233), New ChannelData(StringTable.egs(-1388869233), StringTable.egs(-1388841027), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869191), New ChannelData(StringTable.egs(-1388869191), StringTable.egs(-1388841053), StringTable.egs(-1388840963), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869293), New ChannelData(StringTable.egs(-1388869293), StringTable.egs(-1388841047), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869311), New ChannelData(StringTable.egs(-1388869311), StringTable.egs(-1388841121), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869249), New ChannelData(StringTable.egs(-1388869249), StringTable.egs(-1388841147), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869267), New ChannelData(StringTable.egs(-1388869267), StringTable.egs(-1388841141), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869349), New ChannelData(StringTable.egs(-1388869349), StringTable.egs(-1388841103), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869367), New ChannelData(StringTable.egs(-1388869367), StringTable.egs(-1388841113), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869337), New ChannelData(StringTable.egs(-1388869337), StringTable.egs(-1388841107), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869419), New ChannelData(StringTable.egs(-1388869419), StringTable.egs(-1388841197), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841191), New ChannelData(StringTable.egs(-1388841191), StringTable.egs(-1388841154), StringTable.egs(-1388841177), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841175), New ChannelData(StringTable.egs(-1388841175), StringTable.egs(-1388841279), StringTable.egs(-1388889598), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841226), New ChannelData(StringTable.egs(-1388841226), StringTable.egs(-1388874167), StringTable.egs(-1388889598), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841248), New ChannelData(StringTable.egs(-1388841248), StringTable.egs(-1388874114), StringTable.egs(-1388841329), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388841295), New ChannelData(StringTable.egs(-1388841295), StringTable.egs(-1388874137), StringTable.egs(-1388841303), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870917), New ChannelData(StringTable.egs(-1388870917), StringTable.egs(-1388874132), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388871012), New ChannelData(StringTable.egs(-1388871012), StringTable.egs(-1388874583), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870991), New ChannelData(StringTable.egs(-1388870991), StringTable.egs(-1388874219), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388871086), New ChannelData(StringTable.egs(-1388871086), StringTable.egs(-1388874214), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388871049), New ChannelData(StringTable.egs(-1388871049), StringTable.egs(-1388874237), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388871064), New ChannelData(StringTable.egs(-1388871064), StringTable.egs(-1388874232), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388871155), New ChannelData(StringTable.egs(-1388871155), StringTable.egs(-1388841396), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388871122), New ChannelData(StringTable.egs(-1388871122), StringTable.egs(-1388841355), StringTable.egs(-1388841380), 4))
        ' The third argument changes here from -1388841380 to -1388841376 for the rest of this
        ' block. The final value stays 4, so these two halves differ in their third field but not
        ' their last.
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870205), New ChannelData(StringTable.egs(-1388870205), StringTable.egs(-1388841350), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870169), New ChannelData(StringTable.egs(-1388870169), StringTable.egs(-1388841456), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870245), New ChannelData(StringTable.egs(-1388870245), StringTable.egs(-1388841466), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870209), New ChannelData(StringTable.egs(-1388870209), StringTable.egs(-1388841460), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870317), New ChannelData(StringTable.egs(-1388870317), StringTable.egs(-1388841422), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870281), New ChannelData(StringTable.egs(-1388870281), StringTable.egs(-1388841416), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870293), New ChannelData(StringTable.egs(-1388870293), StringTable.egs(-1388841426), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870385), New ChannelData(StringTable.egs(-1388870385), StringTable.egs(-1388840492), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869437), New ChannelData(StringTable.egs(-1388869437), StringTable.egs(-1388874132), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869405), New ChannelData(StringTable.egs(-1388869405), StringTable.egs(-1388874583), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869501), New ChannelData(StringTable.egs(-1388869501), StringTable.egs(-1388874219), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869469), New ChannelData(StringTable.egs(-1388869469), StringTable.egs(-1388874214), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869565), New ChannelData(StringTable.egs(-1388869565), StringTable.egs(-1388874237), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869533), New ChannelData(StringTable.egs(-1388869533), StringTable.egs(-1388874232), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869629), New ChannelData(StringTable.egs(-1388869629), StringTable.egs(-1388841396), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869597), New ChannelData(StringTable.egs(-1388869597), StringTable.egs(-1388841355), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868669), New ChannelData(StringTable.egs(-1388868669), StringTable.egs(-1388841350), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868638), New ChannelData(StringTable.egs(-1388868638), StringTable.egs(-1388841456), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868731), New ChannelData(StringTable.egs(-1388868731), StringTable.egs(-1388841466), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868700), New ChannelData(StringTable.egs(-1388868700), StringTable.egs(-1388841460), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868793), New ChannelData(StringTable.egs(-1388868793), StringTable.egs(-1388841422), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868762), New ChannelData(StringTable.egs(-1388868762), StringTable.egs(-1388841416), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868839), New ChannelData(StringTable.egs(-1388868839), StringTable.egs(-1388841426), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868808), New ChannelData(StringTable.egs(-1388868808), StringTable.egs(-1388840492), StringTable.egs(-1388841376), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840486), New ChannelData(StringTable.egs(-1388840486), StringTable.egs(-1388840503), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840450), New ChannelData(StringTable.egs(-1388840450), StringTable.egs(-1388840479), StringTable.egs(-1388841655), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840554), New ChannelData(StringTable.egs(-1388840554), StringTable.egs(-1388840561), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840524), New ChannelData(StringTable.egs(-1388840524), StringTable.egs(-1388840540), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840531), New ChannelData(StringTable.egs(-1388840531), StringTable.egs(-1388874191), StringTable.egs(-1388889598), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840633), New ChannelData(StringTable.egs(-1388840633), StringTable.egs(-1388874202), StringTable.egs(-1388889598), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840578), New ChannelData(StringTable.egs(-1388840578), StringTable.egs(-1388874193), StringTable.egs(-1388889598), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840683), New ChannelData(StringTable.egs(-1388840683), StringTable.egs(-1388873260), StringTable.egs(-1388889598), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870365), New ChannelData(StringTable.egs(-1388870365), StringTable.egs(-1388873251), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870449), New ChannelData(StringTable.egs(-1388870449), StringTable.egs(-1388873278), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870421), New ChannelData(StringTable.egs(-1388870421), StringTable.egs(-1388873269), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870473), New ChannelData(StringTable.egs(-1388870473), StringTable.egs(-1388873232), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870573), New ChannelData(StringTable.egs(-1388870573), StringTable.egs(-1388873223), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870529), New ChannelData(StringTable.egs(-1388870529), StringTable.egs(-1388873234), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870629), New ChannelData(StringTable.egs(-1388870629), StringTable.egs(-1388840694), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388870617), New ChannelData(StringTable.egs(-1388870617), StringTable.egs(-1388840653), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869693), New ChannelData(StringTable.egs(-1388869693), StringTable.egs(-1388840648), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869653), New ChannelData(StringTable.egs(-1388869653), StringTable.egs(-1388840740), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869709), New ChannelData(StringTable.egs(-1388869709), StringTable.egs(-1388840766), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869797), New ChannelData(StringTable.egs(-1388869797), StringTable.egs(-1388840760), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869789), New ChannelData(StringTable.egs(-1388869789), StringTable.egs(-1388840706), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869877), New ChannelData(StringTable.egs(-1388869877), StringTable.egs(-1388840732), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869933), New ChannelData(StringTable.egs(-1388869933), StringTable.egs(-1388840726), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869893), New ChannelData(StringTable.egs(-1388869893), StringTable.egs(-1388840816), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868901), New ChannelData(StringTable.egs(-1388868901), StringTable.egs(-1388873251), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868894), New ChannelData(StringTable.egs(-1388868894), StringTable.egs(-1388873278), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868979), New ChannelData(StringTable.egs(-1388868979), StringTable.egs(-1388873269), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869036), New ChannelData(StringTable.egs(-1388869036), StringTable.egs(-1388873232), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868993), New ChannelData(StringTable.egs(-1388868993), StringTable.egs(-1388873223), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869114), New ChannelData(StringTable.egs(-1388869114), StringTable.egs(-1388873234), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388869087), New ChannelData(StringTable.egs(-1388869087), StringTable.egs(-1388840694), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868152), New ChannelData(StringTable.egs(-1388868152), StringTable.egs(-1388840653), StringTable.egs(-1388841380), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868205), New ChannelData(StringTable.egs(-1388868205), StringTable.egs(-1388840648), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868186), New ChannelData(StringTable.egs(-1388868186), StringTable.egs(-1388840740), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868275), New ChannelData(StringTable.egs(-1388868275), StringTable.egs(-1388840766), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868336), New ChannelData(StringTable.egs(-1388868336), StringTable.egs(-1388840760), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868313), New ChannelData(StringTable.egs(-1388868313), StringTable.egs(-1388840706), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868406), New ChannelData(StringTable.egs(-1388868406), StringTable.egs(-1388840732), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868463), New ChannelData(StringTable.egs(-1388868463), StringTable.egs(-1388840726), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388868444), New ChannelData(StringTable.egs(-1388868444), StringTable.egs(-1388840816), StringTable.egs(-1388840658), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840826), New ChannelData(StringTable.egs(-1388840826), StringTable.egs(-1388840780), StringTable.egs(-1388840771), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840787), New ChannelData(StringTable.egs(-1388840787), StringTable.egs(-1388840869), StringTable.egs(-1388840771), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840896), New ChannelData(StringTable.egs(-1388840896), StringTable.egs(-1388840834), StringTable.egs(-1388840771), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840857), New ChannelData(StringTable.egs(-1388840857), StringTable.egs(-1388840939), StringTable.egs(-1388840771), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840934), New ChannelData(StringTable.egs(-1388840934), StringTable.egs(-1388840908), StringTable.egs(-1388840899), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840914), New ChannelData(StringTable.egs(-1388840914), StringTable.egs(-1388839971), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839998), New ChannelData(StringTable.egs(-1388839998), StringTable.egs(-1388839939), StringTable.egs(-1388839966), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840036), New ChannelData(StringTable.egs(-1388840036), StringTable.egs(-1388840014), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840005), New ChannelData(StringTable.egs(-1388840005), StringTable.egs(-1388840108), StringTable.egs(-1388841642), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840099), New ChannelData(StringTable.egs(-1388840099), StringTable.egs(-1388840073), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840068), New ChannelData(StringTable.egs(-1388840068), StringTable.egs(-1388840170), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840161), New ChannelData(StringTable.egs(-1388840161), StringTable.egs(-1388840184), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840143), New ChannelData(StringTable.egs(-1388840143), StringTable.egs(-1388840150), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840237), New ChannelData(StringTable.egs(-1388840237), StringTable.egs(-1388840244), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840203), New ChannelData(StringTable.egs(-1388840203), StringTable.egs(-1388840292), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840315), New ChannelData(StringTable.egs(-1388840315), StringTable.egs(-1388840257), StringTable.egs(-1388889598), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840284), New ChannelData(StringTable.egs(-1388840284), StringTable.egs(-1388840356), StringTable.egs(-1388889598), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840379), New ChannelData(StringTable.egs(-1388840379), StringTable.egs(-1388840321), StringTable.egs(-1388889598), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840347), New ChannelData(StringTable.egs(-1388840347), StringTable.egs(-1388840420), StringTable.egs(-1388889598), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840446), New ChannelData(StringTable.egs(-1388840446), StringTable.egs(-1388840389), StringTable.egs(-1388889598), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388840415), New ChannelData(StringTable.egs(-1388840415), StringTable.egs(-1388839460), StringTable.egs(-1388841303), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839486), New ChannelData(StringTable.egs(-1388839486), StringTable.egs(-1388839433), StringTable.egs(-1388841303), 4))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839427), New ChannelData(StringTable.egs(-1388839427), StringTable.egs(-1388839444), StringTable.egs(-1388889598), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839531), New ChannelData(StringTable.egs(-1388839531), StringTable.egs(-1388839542), StringTable.egs(-1388841597), 1))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839501), New ChannelData(StringTable.egs(-1388839501), StringTable.egs(-1388839599), StringTable.egs(-1388839610), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839606), New ChannelData(StringTable.egs(-1388839606), StringTable.egs(-1388839571), StringTable.egs(-1388889598), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839662), New ChannelData(StringTable.egs(-1388839662), StringTable.egs(-1388839680), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839626), New ChannelData(StringTable.egs(-1388839626), StringTable.egs(-1388839644), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839638), New ChannelData(StringTable.egs(-1388839638), StringTable.egs(-1388839720), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839730), New ChannelData(StringTable.egs(-1388839730), StringTable.egs(-1388839684), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839710), New ChannelData(StringTable.egs(-1388839710), StringTable.egs(-1388839792), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839802), New ChannelData(StringTable.egs(-1388839802), StringTable.egs(-1388839756), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839750), New ChannelData(StringTable.egs(-1388839750), StringTable.egs(-1388839768), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839842), New ChannelData(StringTable.egs(-1388839842), StringTable.egs(-1388839860), StringTable.egs(-1388841597), 2))
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839822), New ChannelData(StringTable.egs(-1388839822), StringTable.egs(-1388839915), StringTable.egs(-1388841303), 2))
        ' This is the last entry, and it ends with final value 1. After this Add the registry
        ' holds exactly the 169 keys added since the Clear, provided every call succeeded and no
        ' two ids give equal key strings.
        ScanUtilities.ChannelsByName.Add(StringTable.egs(-1388839910), New ChannelData(StringTable.egs(-1388839910), StringTable.egs(-1388839928), StringTable.egs(-1388841597), 1))
    End Sub

End Class
