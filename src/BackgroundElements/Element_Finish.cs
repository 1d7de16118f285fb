/*
 * Draws a 156 by 188 finish marker and, on each draw, first tests the player's box against it and
 * then moves the player. On the first overlap, the player is deactivated, the game's background
 * flag is set and a walking direction is chosen from the side of the marker's horizontal middle
 * the player is on. From then on, every draw shifts the player one unit toward that middle and
 * calls the game's NextLevel when the player passes it.
 */
using SFML.Graphics;
using SFML.System;
using SFML.Window;
using Mario.Tiles;

namespace Mario.BackgroundElements
{
    class Element_Finish : Transformable, Drawable
    {
        public RectangleShape rect;
        /// <summary>
        /// Set on first contact: true when the player's right edge was left of the marker's middle;
        /// stays false by default, including when the player straddles the middle.
        /// </summary>
        bool isRight;
        /// <summary>
        /// Latches true after the first overlap, so the test in IntersectWithPlayer is skipped
        /// afterwards.
        /// </summary>
        bool isIntersect = false;
        bool isMovePlayer = false;
        public Level level;
        public Element_Finish(Vector2f position, Level level)
        {
            this.rect = new RectangleShape(new Vector2f(156, 188));
            this.rect.Texture = Content.Tile_End;
            this.Position = position;
            this.level = level;
            
        }
        public void NextLevel()
        {
            

        }
        public void MovePlayer()
        {
            if (isMovePlayer)
            {
                if (isRight)
                {
                    level.player.Position += new Vector2f(1.0f, 0.0f);
                    // Example: a marker at X=1000 has its middle at 1078, so a 32-wide player at
                    // X=900 walks right until X+32 exceeds 1078.
                    if(level.player.Position.X + level.player.sizeRect.X > Position.X + rect.Size.X/2)
                    {
                        level.game.NextLevel();
                    }
                }
                else
                {
                    level.player.Position += new Vector2f(-1.0f, 0.0f);
                    if (level.player.Position.X < Position.X + rect.Size.X/2)
                    {
                        level.game.NextLevel();
                    }
                }

                
            }
        }
        public void IntersectWithPlayer()
        {
            if (!isIntersect)
            {
                FloatRect playerRect = new FloatRect(level.player.Position - level.player.rect.Origin, level.player.sizeRect);
                FloatRect finishRect = new FloatRect(Position, rect.Size);
                if (playerRect.Intersects(finishRect))
                {
                    
                    level.player.isActive = false;
                    if (level.player.Position.X + level.player.sizeRect.X < Position.X + rect.Size.X/2)
                    {
                        isRight = true;
                    }
                    if (level.player.Position.X > Position.X + rect.Size.X/2)
                    {
                        isRight = false;
                    }
                    isIntersect = true;
                    isMovePlayer = true;
                    level.game.isBackground = true;
                }
            }
        }
        public void Draw(RenderTarget target, RenderStates states)
        {
           
            states.Transform = states.Transform * Transform;
            this.IntersectWithPlayer();
            this.MovePlayer();
            
            target.Draw(this.rect, states);
        }
    }
}
