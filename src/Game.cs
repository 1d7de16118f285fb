/*
 * Owns the current Level and a full-window black overlay that fades in and out. ReadLevel turns a
 * numbered text file into a char grid indexed [column,row], which Level then converts into tiles.
 * Each frame, Draw handles the R restart key, moves the overlay alpha up by 4 while isBackground
 * is set and down otherwise, and draws the level with the overlay on top. NextLevel switches only
 * once the overlay is fully opaque, so a level change happens behind a black screen and then fades
 * back in.
 */
using SFML.Graphics;
using SFML.System;
using SFML.Window;
using System.Collections.Generic;

namespace Mario
{
    class Game : Transformable, Drawable
    {
        public RectangleShape background;
        public Level level;
        public float backgroundTransparent;
        public bool isRestartPressed = false;
        public bool isBackground = false;
        public static System.IO.StreamReader[] reader = new System.IO.StreamReader[5];
        public int countLevels;
        public List<string> arrText = new List<string>();
        public int idLevel;
        /// <summary>
        /// Level ids are zero-based but the files are one-based: id 0 reads level1.txt. The row
        /// width comes from the first line, so a shorter later line makes the indexer throw, a
        /// longer one is cut off, and an empty file fails on arrText[0].
        /// </summary>
        public char[,] ReadLevel(int idLevel)
        {
            arrText = new List<string>();
            System.IO.StreamReader streamReader = new System.IO.StreamReader(@"../Levels/level" + (idLevel + 1) + ".txt");
            string text = "";
            while (text != null)
            {
                text = streamReader.ReadLine();
                if (text != null)
                    arrText.Add(text);
            }
            streamReader.Close();
            // The grid is transposed to [x,y]. Example: lines "12" and "34" give newMap[1,0]='2'
            // and newMap[0,1]='3'.
            char[,] newMap = new char[arrText[0].Length, arrText.Count];
            for (int y = 0; y < arrText.Count; y++)
            {
                for (int x = 0; x < arrText[0].Length; x++)
                {
                    newMap[x, y] = arrText[y][x];
                }
            }
            return newMap;
        }
        public void SetLevel(int id)
        {
            idLevel = id;
            level = new Level(ReadLevel(id), this);
            // Clearing the flag makes the overlay fade back out over the new level.
            isBackground = false;
        }
        public void NextLevel()
        {
            // At 4 per frame, the alpha needs 64 Draw calls to go from 0 to 255 (64*4 = 256,
            // clamped).
            if (backgroundTransparent >= 255)
            {
                // This wraps after the last level: with countLevels 4 and idLevel 3, idLevel
                // becomes -1, and the increment below makes it 0, so level1.txt loads.
                if (idLevel + 1 >= countLevels)
                    idLevel = -1;
                if (idLevel + 1 < countLevels)
                {
                    idLevel++;
                    level = new Level(ReadLevel(idLevel), this);
                    isBackground = false;
                }
            }
        }
        public void CreateBackground()
        {
            // The overlay starts fully transparent, so the first level is shown at once.
            background = new RectangleShape((Vector2f)Program.win.Size);
            background.FillColor = Color.Transparent;
            backgroundTransparent = 0;
        }
        public void CreateReader()
        {
            for (int i = 0; i < countLevels; i++)
            {
                reader[i] = new System.IO.StreamReader(@"../Levels/level" + (i + 1) + ".txt");
            }
        }
        public Game()
        {
            // This count must match the number of levelN.txt files, because CreateReader opens one
            // file per level and fails on any that is missing.
            countLevels = 4;
            reader = new System.IO.StreamReader[countLevels];
            CreateReader();
            CreateBackground();
            level = new Level(ReadLevel(0), this);
            idLevel = 0;
        }
        public void Draw(RenderTarget target, RenderStates states)
        {
            states.Transform *= Transform;
            // The isRestartPressed latch makes holding R restart only once per press; the restart
            // always goes to the first level, not the current one.
            if (Keyboard.IsKeyPressed(Keyboard.Key.R))
            {
                if (!isRestartPressed)
                {
                    SetLevel(0);
                    isRestartPressed = true;
                }
            }
            else
            {
                isRestartPressed = false;
            }
            // The overlay is rebuilt each frame so that it follows the current window size.
            background = new RectangleShape((Vector2f)Program.win.Size);
            if (isBackground)
            {  
                backgroundTransparent += 4;
            }
            else
            {
                backgroundTransparent -= 4;
            }
            if (backgroundTransparent > 255) backgroundTransparent = 255;
            if (backgroundTransparent < 0) backgroundTransparent = 0;
            target.Draw(level, states);
            // After the clamps above, the alpha is within 0..255, so the byte cast keeps its
            // value.
            background.FillColor = new Color(0, 0, 0, (byte)backgroundTransparent);
            target.Draw(background, states);
        }
    }
}
