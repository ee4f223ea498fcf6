-- The squares of the right-hand panel (Lite_Squared shows all rows, Chain_Squared the rows of its store).
-- kind 'GOODS': a click sells one of goods number code; kind 'MODE': a click switches to mode code.
CREATE TABLE squared (
    sc      TEXT    NOT NULL,
    kind    TEXT    NOT NULL,
    code    TEXT    NOT NULL,
    caption TEXT    NOT NULL,
    sort    INTEGER NOT NULL DEFAULT 0
);
