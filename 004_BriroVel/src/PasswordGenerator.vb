' Generates passwords of three kinds, using the cryptographic RandomNumberGenerator for every
' random choice: random character strings, passphrases built from a fixed word list, and numeric
' PINs. GenerateRandom builds one character pool per class through Filter and takes one guaranteed
' character from each pool. It fills the remaining positions from all pools joined together, then
' runs Shuffle so the guaranteed characters land in random positions. GenerateMemorable picks
' words independently and can capitalize them or add a digit to one of them. It joins the words
' with a separator from SeparatorFor, or with a random digit in each gap when the separator index
' is 4. Calls share only the constant character sets and the read-only word and separator arrays.
Option Strict On
Option Explicit On

Imports System.Security.Cryptography
Imports System.Text

Module PasswordGenerator

    Friend Enum PasswordKind

        Random

        Memorable

        Pin
    End Enum

    Private Const Lowercase As String = "abcdefghijklmnopqrstuvwxyz"
    Private Const Uppercase As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    Private Const DigitCharacters As String = "0123456789"
    Private Const SymbolCharacters As String = "!@#$%^&*()-_=+[]{};:,.?/"
    ''' <summary>
    ''' Filter drops any character found here when avoidAmbiguous is set. Lowercase then keeps 25
    ''' characters (no "l"), uppercase keeps 24 (no "I" or "O"), digits keep 8 (no "1" or "0"), and
    ''' symbols keep all 24.
    ''' </summary>
    Private Const AmbiguousCharacters As String = "Il1O0"

    ''' <summary>
    ''' The position of each label is the separatorIndex that GenerateMemorable receives: 0 hyphen,
    ''' 1 period, 2 underscore, 3 space, 4 random digits. Reordering these labels requires matching
    ''' changes in SeparatorFor and in the index-4 branch.
    ''' </summary>
    Friend ReadOnly SeparatorChoices As String() = {
        "Hyphen  -",
        "Period  .",
        "Underscore  _",
        "Space",
        "Number  0-9"}

    ''' <summary>
    ''' Each word is picked uniformly by index, so adding or removing entries changes WordListSize
    ''' and the strength each word contributes. Every entry must be non-empty, because capitalizing
    ''' reads the first character.
    ''' </summary>
    Private ReadOnly WordList As String() = {
        "acorn", "actor", "admire", "adopt", "agile", "album", "alert", "alley", "almond", "alpha",
        "amber", "anchor", "angle", "ankle", "apple", "apron", "arbor", "arcade", "arena", "armor",
        "aroma", "arrow", "artist", "aspen", "atlas", "attic", "autumn", "avenue", "award", "aware",
        "bacon", "badge", "bagel", "baker", "balcony", "bamboo", "banjo", "banner", "barley", "basil",
        "basin", "basket", "beacon", "beaver", "beetle", "bench", "berry", "birch", "bishop", "bison",
        "blanket", "blaze", "blend", "block", "bloom", "blossom", "bluff", "border", "bottle", "boulder",
        "bounce", "bracket", "branch", "brass", "brave", "bread", "breeze", "brick", "bridge", "bright",
        "bronze", "brook", "broom", "brush", "bubble", "bucket", "buckle", "buffalo", "bugle", "bundle",
        "burrow", "bushel", "butter", "button", "cabin", "cable", "cactus", "cadet", "camel", "camera",
        "canal", "candle", "candy", "canoe", "canvas", "canyon", "captain", "cargo", "carpet", "carrot",
        "cascade", "castle", "cattle", "cedar", "celery", "cement", "center", "chalk", "chapel", "charm",
        "cheese", "cherry", "chess", "chimney", "chorus", "cider", "cinema", "circle", "circus", "citrus",
        "clamp", "clarity", "classic", "clever", "cliff", "cloak", "clover", "cluster", "coast", "cobalt",
        "cocoa", "coffee", "collar", "colony", "column", "comet", "comfort", "compass", "concert", "condor",
        "copper", "coral", "corner", "cotton", "cougar", "county", "cousin", "coyote", "cradle", "crane",
        "crayon", "cream", "creek", "crescent", "cricket", "crimson", "crystal", "cuckoo", "curtain", "cushion",
        "cypress", "daisy", "dapper", "dawn", "decade", "decoy", "delta", "denim", "depot", "desert",
        "diamond", "diesel", "dinner", "dolphin", "domain", "donkey", "dragon", "drift", "drummer", "dune",
        "eagle", "easel", "eclipse", "elbow", "elder", "element", "elephant", "ember", "emerald", "empire",
        "energy", "engine", "envelope", "equator", "escape", "estate", "evening", "expert", "fabric", "falcon",
        "family", "fancy", "fashion", "father", "feather", "fedora", "fennel", "ferry", "festival", "fiber",
        "fiddle", "field", "fiesta", "filter", "finch", "finger", "flame", "flavor", "fleet", "flint",
        "flock", "flower", "flute", "focus", "folder", "forest", "forge", "fortune", "fossil", "fountain",
        "frame", "fresh", "friend", "fringe", "frost", "fudge", "funnel", "future", "gadget", "galaxy",
        "gallery", "garden", "garlic", "gather", "gauge", "gazelle", "gentle", "geyser", "giant", "ginger",
        "giraffe", "glacier", "glass", "glide", "globe", "glove", "gopher", "gorge", "grace", "granite",
        "grape", "gravel", "grotto", "grove", "guitar", "gumbo", "gutter", "gypsum", "hammer", "handle",
        "harbor", "harmony", "harvest", "haven", "hazel", "heather", "hedge", "helium", "helmet", "hickory",
        "hollow", "honey", "hornet", "horizon", "hotel", "human", "humble", "hunter", "hurdle", "iceberg",
        "igloo", "impact", "index", "indigo", "inlet", "insect", "instant", "invent", "island", "ivory",
        "jacket", "jaguar", "jasmine", "javelin", "jelly", "jewel", "jigsaw", "jockey", "journal", "journey",
        "jungle", "juniper", "kayak", "kennel", "kettle", "kitten", "koala", "ladder", "lagoon", "lantern",
        "laptop", "laser", "lasso", "latch", "laurel", "lavender", "leather", "ledger", "legend", "lemon",
        "leopard", "lever", "liberty", "library", "lilac", "linen", "lizard", "llama", "lobby", "lobster",
        "locket", "lodge", "lotus", "lounge", "lumber", "lunar", "lyric", "magnet", "mahogany", "mammoth",
        "mango", "manor", "mantle", "maple", "marble", "marina", "market", "marsh", "meadow", "medal",
        "melody", "melon", "member", "mentor", "mercury", "mesa", "meteor", "method", "mirror", "mission",
        "mitten", "monarch", "monitor", "monsoon", "morning", "mosaic", "motion", "motor", "mountain", "muffin",
        "mulberry", "muscle", "museum", "mustard", "nectar", "needle", "network", "nickel", "nimble", "noodle",
        "notion", "nugget", "nutmeg", "oasis", "obsidian", "ocean", "octave", "octopus", "olive", "onyx",
        "opal", "opera", "orange", "orbit", "orchard", "orchid", "origin", "otter", "outfit", "oxygen",
        "oyster", "paddle", "palace", "panda", "panther", "papaya", "parade", "parcel", "parrot", "parsley",
        "pasta", "pastel", "pattern", "peach", "peanut", "pearl", "pebble", "pecan", "pelican", "pencil",
        "penguin", "pepper", "phoenix", "piano", "picnic", "pigeon", "pillar", "pilot", "pioneer", "pirate",
        "pixel", "planet", "plaster", "plateau", "plaza", "pledge", "plume", "pocket", "polar", "pollen",
        "pony", "poplar", "poppy", "porch", "portal", "poster", "pottery", "powder", "prairie", "prism",
        "puffin", "pumpkin", "puppy", "purple", "puzzle", "pyramid", "quail", "quarry", "quartz", "quiver",
        "rabbit", "raccoon", "radar", "radish", "rafter", "rainbow", "rally", "ranch", "rapid", "raven",
        "recipe", "redwood", "reef", "relay", "remedy", "ribbon", "ridge", "ripple", "river", "roast",
        "robin", "rocket", "rodeo", "roster", "rubble", "ruby", "rudder", "rumble", "runner", "rustic",
        "saddle", "safari", "sage", "salmon", "sandal", "sapphire", "satin", "scarf", "scenic", "school",
        "scooter", "scroll", "seagull", "season", "sector", "sequoia", "shadow", "shampoo", "shelter", "sherbet",
        "shield", "shovel", "shuttle", "sierra", "signal", "silver", "siren", "sketch", "slate", "sleigh",
        "slipper", "smoke", "snapper", "socket", "solar", "sonnet", "spark", "sparrow", "spider", "spinach",
        "spiral", "sponge", "spruce", "squash", "squirrel", "stable", "stadium", "stallion", "statue", "stencil",
        "stereo", "stitch", "stone", "storm", "stream", "studio", "sugar", "summit", "sunset", "surfer",
        "swallow", "sweater", "symbol", "syrup", "table", "tablet", "tackle", "tailor", "talent", "tandem",
        "tangle", "tapestry", "target", "tavern", "teapot", "temple", "tempo", "tender", "tennis", "terrace",
        "thicket", "thimble", "thistle", "thunder", "ticket", "tiger", "timber", "tinsel", "toffee", "token",
        "tomato", "topaz", "torch", "tornado", "tortoise", "tower", "tractor", "trail", "transit", "trapeze",
        "travel", "treasure", "trellis", "tribute", "trophy", "tropic", "trout", "trumpet", "tulip", "tunnel",
        "turbine", "turkey", "turtle", "tuxedo", "ultra", "umbrella", "unicorn", "uniform", "unity", "upbeat",
        "urban", "utility", "vacation", "valley", "valve", "vanilla", "vapor", "variety", "vault", "velvet",
        "vendor", "venture", "verdict", "vessel", "veteran", "vibrant", "victory", "village", "vinegar", "vinyl",
        "violet", "violin", "viper", "vision", "vista", "vivid", "volcano", "voltage", "volume", "voyage",
        "wafer", "wagon", "walnut", "walrus", "wander", "warden", "warmth", "water", "weather", "weaver",
        "wedge", "welcome", "whale", "wharf", "wheat", "whisker", "whistle", "willow", "window", "winter",
        "wisdom", "wombat", "wonder", "woodland", "yacht", "yarrow", "yellow", "yodel", "yogurt", "zebra",
        "zenith", "zephyr", "zigzag", "zinnia", "zipper"}

    ''' <summary>
    ''' This is the number of choices behind each word pick, so each word adds log2 of this value in
    ''' bits of entropy.
    ''' </summary>
    Friend ReadOnly Property WordListSize As Integer
        Get

            Return WordList.Length
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string when length is below 1 or when every pool filters down to nothing.
    ''' Otherwise it returns exactly length characters.
    ''' </summary>
    Friend Function GenerateRandom(length As Integer, includeNumbers As Boolean, includeSymbols As Boolean, avoidAmbiguous As Boolean) As String

        If length < 1 Then Return String.Empty

        Dim pools As New List(Of String) From {
            Filter(Lowercase, avoidAmbiguous),
            Filter(Uppercase, avoidAmbiguous)
        }
        If includeNumbers Then pools.Add(Filter(DigitCharacters, avoidAmbiguous))
        If includeSymbols Then pools.Add(Filter(SymbolCharacters, avoidAmbiguous))

        ' Pools emptied by Filter are dropped so PickChar is never handed an empty string, because
        ' GetInt32 with a zero bound would throw.
        pools.RemoveAll(Function(p) p.Length = 0)

        If pools.Count = 0 Then Return String.Empty

        ' A character's chance in the fill loop follows its pool's size. For example, with numbers
        ' and symbols and no filtering, combined holds 26+26+10+24 = 86 characters, so a symbol is
        ' drawn 24 times in 86.
        Dim combined As String = String.Concat(pools)
        Dim characters As Char() = New Char(length - 1) {}
        ' Each pool supplies one character, in pool order. If length is smaller than the pool
        ' count, only the first pools are guaranteed. For example, length 2 with all four pools
        ' guarantees one lowercase and one uppercase letter, and the fill loop below then runs
        ' zero times.
        For i As Integer = 0 To Math.Min(pools.Count, length) - 1
            characters(i) = PickChar(pools(i))
        Next
        For i As Integer = Math.Min(pools.Count, length) To length - 1
            characters(i) = PickChar(combined)
        Next

        ' Without shuffling, the first positions would always follow pool order (lowercase, then
        ' uppercase, then digit, then symbol), which would make those positions predictable.
        Shuffle(characters)
        Return New String(characters)
    End Function

    ''' <summary>
    ''' Words are drawn independently, so the same word can appear more than once. Any
    ''' separatorIndex outside 1 to 4 falls back to a hyphen.
    ''' </summary>
    Friend Function GenerateMemorable(wordCount As Integer, separatorIndex As Integer, capitalize As Boolean, addNumber As Boolean) As String

        If wordCount < 1 Then Return String.Empty

        Dim words As String() = New String(wordCount - 1) {}
        For i As Integer = 0 To wordCount - 1
            Dim word As String = WordList(RandomNumberGenerator.GetInt32(WordList.Length))
            ' Uses ToUpperInvariant so the result does not depend on the current culture; the rest
            ' of the word stays lowercase.
            If capitalize Then word = Char.ToUpperInvariant(word(0)) & word.Substring(1)
            words(i) = word
        Next

        If addNumber Then
            ' Only one word, chosen at random, gets a single trailing digit. For example, three
            ' words might give "maple-otter7-cedar".
            Dim index As Integer = RandomNumberGenerator.GetInt32(wordCount)
            words(index) &= RandomNumberGenerator.GetInt32(10).ToString()
        End If

        ' A fresh digit is drawn for each gap. For example, three words give something like
        ' "maple4otter9cedar". A single word gets no digit from this branch, though addNumber may
        ' still have appended one.
        If separatorIndex = 4 Then
            Dim builder As New StringBuilder(words(0))
            For i As Integer = 1 To wordCount - 1
                builder.Append(RandomNumberGenerator.GetInt32(10).ToString())
                builder.Append(words(i))
            Next
            Return builder.ToString()
        End If

        Return String.Join(SeparatorFor(separatorIndex), words)
    End Function

    ''' <summary>
    ''' Each digit is independent and leading zeros are kept because the result is a string. A
    ''' length of 4 allows 10^4 = 10000 outcomes.
    ''' </summary>
    Friend Function GeneratePin(length As Integer) As String

        If length < 1 Then Return String.Empty

        Dim builder As New StringBuilder(length)
        For i As Integer = 1 To length
            builder.Append(RandomNumberGenerator.GetInt32(10).ToString())
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Case Else covers index 0, negative values and anything above 3. Index 4 would also land
    ''' there, but GenerateMemorable handles 4 before it calls this function.
    ''' </summary>
    Private Function SeparatorFor(index As Integer) As String

        Select Case index
            Case 1
                Return "."
            Case 2
                Return "_"
            Case 3
                Return " "
            Case Else
                Return "-"
        End Select
    End Function

    ''' <summary>
    ''' Returns the input unchanged when avoidAmbiguous is false. Otherwise it copies the characters
    ''' in order, skipping those in AmbiguousCharacters. The result can be empty, which
    ''' GenerateRandom removes afterwards.
    ''' </summary>
    Private Function Filter(characters As String, avoidAmbiguous As Boolean) As String

        If Not avoidAmbiguous Then Return characters

        Dim builder As New StringBuilder(characters.Length)
        For Each ch As Char In characters
            If AmbiguousCharacters.IndexOf(ch) < 0 Then builder.Append(ch)
        Next
        Return builder.ToString()
    End Function

    Private Function PickChar(pool As String) As Char

        ' GetInt32 gives a uniform index in the range from 0 up to but not including pool.Length,
        ' with no modulo bias. The pool must be non-empty.
        Return pool(RandomNumberGenerator.GetInt32(pool.Length))
    End Function

    ''' <summary>
    ''' Performs a Fisher–Yates shuffle in place: each position i is swapped with a random j from 0
    ''' to i inclusive, which makes every permutation equally likely. Arrays of length 0 or 1 are
    ''' left unchanged.
    ''' </summary>
    Private Sub Shuffle(characters As Char())

        For i As Integer = characters.Length - 1 To 1 Step -1
            ' The bound i + 1 lets j equal i, so an element can stay where it is. Without that
            ' option the shuffle would be biased.
            Dim j As Integer = RandomNumberGenerator.GetInt32(i + 1)
            Dim temp As Char = characters(i)
            characters(i) = characters(j)
            characters(j) = temp
        Next
    End Sub
End Module
